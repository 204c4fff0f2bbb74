<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcluirDocCusto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcluirDocCusto))
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.Texto = New System.Windows.Forms.Label()
        Me.Sim = New System.Windows.Forms.Button()
        Me.Nao = New System.Windows.Forms.Button()
        Me.CBCusto = New System.Windows.Forms.CheckBox()
        Me.PExcluirDocCusto = New System.Windows.Forms.Panel()
        Me.LVDocCusto = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBItensCusto = New System.Windows.Forms.Label()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PExcluirDocCusto.SuspendLayout()
        Me.SuspendLayout()
        '
        'PBImagem
        '
        Me.PBImagem.Image = CType(resources.GetObject("PBImagem.Image"), System.Drawing.Image)
        Me.PBImagem.Location = New System.Drawing.Point(12, 12)
        Me.PBImagem.Name = "PBImagem"
        Me.PBImagem.Size = New System.Drawing.Size(48, 48)
        Me.PBImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PBImagem.TabIndex = 0
        Me.PBImagem.TabStop = False
        '
        'Texto
        '
        Me.Texto.AutoSize = True
        Me.Texto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texto.Location = New System.Drawing.Point(74, 18)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(35, 15)
        Me.Texto.TabIndex = 0
        Me.Texto.Text = "Texto"
        '
        'Sim
        '
        Me.Sim.Location = New System.Drawing.Point(518, 508)
        Me.Sim.Name = "Sim"
        Me.Sim.Size = New System.Drawing.Size(75, 23)
        Me.Sim.TabIndex = 2
        Me.Sim.Text = "Sim"
        Me.Sim.UseVisualStyleBackColor = True
        '
        'Nao
        '
        Me.Nao.Location = New System.Drawing.Point(603, 508)
        Me.Nao.Name = "Nao"
        Me.Nao.Size = New System.Drawing.Size(75, 23)
        Me.Nao.TabIndex = 3
        Me.Nao.Text = "Não"
        Me.Nao.UseVisualStyleBackColor = True
        '
        'CBCusto
        '
        Me.CBCusto.AutoSize = True
        Me.CBCusto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCusto.Location = New System.Drawing.Point(77, 43)
        Me.CBCusto.Name = "CBCusto"
        Me.CBCusto.Size = New System.Drawing.Size(131, 19)
        Me.CBCusto.TabIndex = 1
        Me.CBCusto.Text = "Eliminar Itens Custo"
        Me.CBCusto.UseVisualStyleBackColor = True
        '
        'PExcluirDocCusto
        '
        Me.PExcluirDocCusto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PExcluirDocCusto.AutoSize = True
        Me.PExcluirDocCusto.BackColor = System.Drawing.Color.White
        Me.PExcluirDocCusto.Controls.Add(Me.PBImagem)
        Me.PExcluirDocCusto.Controls.Add(Me.CBCusto)
        Me.PExcluirDocCusto.Controls.Add(Me.Texto)
        Me.PExcluirDocCusto.Location = New System.Drawing.Point(0, 0)
        Me.PExcluirDocCusto.Name = "PExcluirDocCusto"
        Me.PExcluirDocCusto.Size = New System.Drawing.Size(690, 82)
        Me.PExcluirDocCusto.TabIndex = 0
        '
        'LVDocCusto
        '
        Me.LVDocCusto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDocCusto.FullRowSelect = True
        Me.LVDocCusto.HideSelection = False
        Me.LVDocCusto.Location = New System.Drawing.Point(12, 102)
        Me.LVDocCusto.MultiSelect = False
        Me.LVDocCusto.Name = "LVDocCusto"
        Me.LVDocCusto.ShowItemToolTips = True
        Me.LVDocCusto.Size = New System.Drawing.Size(667, 400)
        Me.LVDocCusto.SmallImageList = Me.ImageList
        Me.LVDocCusto.TabIndex = 1
        Me.LVDocCusto.UseCompatibleStateImageBehavior = False
        Me.LVDocCusto.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBItensCusto
        '
        Me.LBItensCusto.AutoSize = True
        Me.LBItensCusto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBItensCusto.Location = New System.Drawing.Point(15, 510)
        Me.LBItensCusto.Name = "LBItensCusto"
        Me.LBItensCusto.Size = New System.Drawing.Size(76, 15)
        Me.LBItensCusto.TabIndex = 4
        Me.LBItensCusto.Text = "LBItensCusto"
        '
        'ExcluirDocCusto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(690, 538)
        Me.Controls.Add(Me.LBItensCusto)
        Me.Controls.Add(Me.LVDocCusto)
        Me.Controls.Add(Me.PExcluirDocCusto)
        Me.Controls.Add(Me.Nao)
        Me.Controls.Add(Me.Sim)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExcluirDocCusto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PExcluirDocCusto.ResumeLayout(False)
        Me.PExcluirDocCusto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents Texto As System.Windows.Forms.Label
    Friend WithEvents Sim As System.Windows.Forms.Button
    Friend WithEvents Nao As System.Windows.Forms.Button
    Friend WithEvents CBCusto As System.Windows.Forms.CheckBox
    Friend WithEvents PExcluirDocCusto As System.Windows.Forms.Panel
    Public WithEvents LVDocCusto As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents LBItensCusto As System.Windows.Forms.Label
End Class
