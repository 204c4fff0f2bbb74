<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcluirProjecto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcluirProjecto))
        Me.Texto = New System.Windows.Forms.Label()
        Me.Sim = New System.Windows.Forms.Button()
        Me.Nao = New System.Windows.Forms.Button()
        Me.CBOT = New System.Windows.Forms.CheckBox()
        Me.PExcluirProjecto = New System.Windows.Forms.Panel()
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBOTS = New System.Windows.Forms.Label()
        Me.PExcluirProjecto.SuspendLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Sim.Location = New System.Drawing.Point(598, 508)
        Me.Sim.Name = "Sim"
        Me.Sim.Size = New System.Drawing.Size(75, 23)
        Me.Sim.TabIndex = 2
        Me.Sim.Text = "Sim"
        Me.Sim.UseVisualStyleBackColor = True
        '
        'Nao
        '
        Me.Nao.Location = New System.Drawing.Point(683, 508)
        Me.Nao.Name = "Nao"
        Me.Nao.Size = New System.Drawing.Size(75, 23)
        Me.Nao.TabIndex = 3
        Me.Nao.Text = "Não"
        Me.Nao.UseVisualStyleBackColor = True
        '
        'CBOT
        '
        Me.CBOT.AutoSize = True
        Me.CBOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOT.Location = New System.Drawing.Point(77, 43)
        Me.CBOT.Name = "CBOT"
        Me.CBOT.Size = New System.Drawing.Size(159, 19)
        Me.CBOT.TabIndex = 1
        Me.CBOT.Text = "Eliminar Ordens Trabalho"
        Me.CBOT.UseVisualStyleBackColor = True
        '
        'PExcluirProjecto
        '
        Me.PExcluirProjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PExcluirProjecto.AutoSize = True
        Me.PExcluirProjecto.BackColor = System.Drawing.Color.White
        Me.PExcluirProjecto.Controls.Add(Me.PBImagem)
        Me.PExcluirProjecto.Controls.Add(Me.CBOT)
        Me.PExcluirProjecto.Controls.Add(Me.Texto)
        Me.PExcluirProjecto.Location = New System.Drawing.Point(0, 0)
        Me.PExcluirProjecto.Name = "PExcluirProjecto"
        Me.PExcluirProjecto.Size = New System.Drawing.Size(770, 82)
        Me.PExcluirProjecto.TabIndex = 0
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
        'LVOT
        '
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(12, 102)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(747, 400)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 1
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBOTS
        '
        Me.LBOTS.AutoSize = True
        Me.LBOTS.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTS.Location = New System.Drawing.Point(15, 510)
        Me.LBOTS.Name = "LBOTS"
        Me.LBOTS.Size = New System.Drawing.Size(39, 13)
        Me.LBOTS.TabIndex = 4
        Me.LBOTS.Text = "LBOTS"
        '
        'ExcluirProjecto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(770, 538)
        Me.Controls.Add(Me.LBOTS)
        Me.Controls.Add(Me.LVOT)
        Me.Controls.Add(Me.PExcluirProjecto)
        Me.Controls.Add(Me.Nao)
        Me.Controls.Add(Me.Sim)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExcluirProjecto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excluir Projecto"
        Me.PExcluirProjecto.ResumeLayout(False)
        Me.PExcluirProjecto.PerformLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents Texto As System.Windows.Forms.Label
    Friend WithEvents Sim As System.Windows.Forms.Button
    Friend WithEvents Nao As System.Windows.Forms.Button
    Friend WithEvents CBOT As System.Windows.Forms.CheckBox
    Friend WithEvents PExcluirProjecto As System.Windows.Forms.Panel
    Public WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents LBOTS As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
End Class
