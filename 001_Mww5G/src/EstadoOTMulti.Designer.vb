<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstadoOTMulti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstadoOTMulti))
        Me.Texto = New System.Windows.Forms.Label()
        Me.Sim = New System.Windows.Forms.Button()
        Me.Nao = New System.Windows.Forms.Button()
        Me.PEmitirOT = New System.Windows.Forms.Panel()
        Me.LBErro = New System.Windows.Forms.Label()
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.LBDataProgramado = New System.Windows.Forms.Label()
        Me.HoraProgramado = New WindowsControl.TimeControl()
        Me.DataProgramado = New WindowsControl.DateControl()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.CMOTS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoverMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBOTS = New System.Windows.Forms.Label()
        Me.Remover = New System.Windows.Forms.Button()
        Me.MotRepro = New System.Windows.Forms.Button()
        Me.CodMotRepro = New System.Windows.Forms.TextBox()
        Me.PEmitirOT.SuspendLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMOTS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Texto
        '
        Me.Texto.AutoSize = True
        Me.Texto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texto.Location = New System.Drawing.Point(74, 18)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(186, 15)
        Me.Texto.TabIndex = 0
        Me.Texto.Text = "Deseja Emitir as Ordens Trabalho ?"
        '
        'Sim
        '
        Me.Sim.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sim.Location = New System.Drawing.Point(518, 508)
        Me.Sim.Name = "Sim"
        Me.Sim.Size = New System.Drawing.Size(75, 23)
        Me.Sim.TabIndex = 9
        Me.Sim.Text = "Sim"
        Me.Sim.UseVisualStyleBackColor = True
        '
        'Nao
        '
        Me.Nao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Nao.Location = New System.Drawing.Point(603, 508)
        Me.Nao.Name = "Nao"
        Me.Nao.Size = New System.Drawing.Size(75, 23)
        Me.Nao.TabIndex = 10
        Me.Nao.Text = "Não"
        Me.Nao.UseVisualStyleBackColor = True
        '
        'PEmitirOT
        '
        Me.PEmitirOT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PEmitirOT.AutoSize = True
        Me.PEmitirOT.BackColor = System.Drawing.Color.White
        Me.PEmitirOT.Controls.Add(Me.LBErro)
        Me.PEmitirOT.Controls.Add(Me.PBImagem)
        Me.PEmitirOT.Controls.Add(Me.Texto)
        Me.PEmitirOT.Location = New System.Drawing.Point(0, 0)
        Me.PEmitirOT.Name = "PEmitirOT"
        Me.PEmitirOT.Size = New System.Drawing.Size(690, 82)
        Me.PEmitirOT.TabIndex = 0
        '
        'LBErro
        '
        Me.LBErro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBErro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBErro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBErro.Location = New System.Drawing.Point(74, 40)
        Me.LBErro.Name = "LBErro"
        Me.LBErro.Size = New System.Drawing.Size(600, 30)
        Me.LBErro.TabIndex = 1
        Me.LBErro.Text = "LBErro"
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
        'LBDataProgramado
        '
        Me.LBDataProgramado.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBDataProgramado.AutoSize = True
        Me.LBDataProgramado.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataProgramado.ForeColor = System.Drawing.Color.Maroon
        Me.LBDataProgramado.Location = New System.Drawing.Point(548, 90)
        Me.LBDataProgramado.Name = "LBDataProgramado"
        Me.LBDataProgramado.Size = New System.Drawing.Size(68, 15)
        Me.LBDataProgramado.TabIndex = 3
        Me.LBDataProgramado.Text = "Nova Data:"
        '
        'HoraProgramado
        '
        Me.HoraProgramado.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HoraProgramado.Location = New System.Drawing.Point(642, 108)
        Me.HoraProgramado.Name = "HoraProgramado"
        Me.HoraProgramado.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramado.TabIndex = 5
        '
        'DataProgramado
        '
        Me.DataProgramado.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataProgramado.DateValue = ""
        Me.DataProgramado.Location = New System.Drawing.Point(551, 108)
        Me.DataProgramado.Name = "DataProgramado"
        Me.DataProgramado.ReadOnlyDate = False
        Me.DataProgramado.Size = New System.Drawing.Size(85, 20)
        Me.DataProgramado.TabIndex = 4
        '
        'LVOT
        '
        Me.LVOT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVOT.ContextMenuStrip = Me.CMOTS
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(12, 142)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(667, 360)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 6
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'CMOTS
        '
        Me.CMOTS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoverMenuItem})
        Me.CMOTS.Name = "CMOTS"
        Me.CMOTS.Size = New System.Drawing.Size(146, 26)
        '
        'RemoverMenuItem
        '
        Me.RemoverMenuItem.Image = CType(resources.GetObject("RemoverMenuItem.Image"), System.Drawing.Image)
        Me.RemoverMenuItem.Name = "RemoverMenuItem"
        Me.RemoverMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.RemoverMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.RemoverMenuItem.Text = "Remover"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBOTS
        '
        Me.LBOTS.AutoSize = True
        Me.LBOTS.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTS.Location = New System.Drawing.Point(100, 513)
        Me.LBOTS.Name = "LBOTS"
        Me.LBOTS.Size = New System.Drawing.Size(39, 13)
        Me.LBOTS.TabIndex = 8
        Me.LBOTS.Text = "LBOTS"
        '
        'Remover
        '
        Me.Remover.Location = New System.Drawing.Point(12, 508)
        Me.Remover.Name = "Remover"
        Me.Remover.Size = New System.Drawing.Size(75, 23)
        Me.Remover.TabIndex = 7
        Me.Remover.Text = "Remover"
        Me.Remover.UseVisualStyleBackColor = True
        '
        'MotRepro
        '
        Me.MotRepro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MotRepro.ForeColor = System.Drawing.Color.Maroon
        Me.MotRepro.Location = New System.Drawing.Point(12, 106)
        Me.MotRepro.Name = "MotRepro"
        Me.MotRepro.Size = New System.Drawing.Size(90, 23)
        Me.MotRepro.TabIndex = 1
        Me.MotRepro.Text = "Motivo"
        Me.MotRepro.UseVisualStyleBackColor = True
        '
        'CodMotRepro
        '
        Me.CodMotRepro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodMotRepro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodMotRepro.Location = New System.Drawing.Point(108, 108)
        Me.CodMotRepro.MaxLength = 5
        Me.CodMotRepro.Name = "CodMotRepro"
        Me.CodMotRepro.Size = New System.Drawing.Size(430, 20)
        Me.CodMotRepro.TabIndex = 2
        '
        'EstadoOTMulti
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(690, 538)
        Me.Controls.Add(Me.LBDataProgramado)
        Me.Controls.Add(Me.MotRepro)
        Me.Controls.Add(Me.HoraProgramado)
        Me.Controls.Add(Me.CodMotRepro)
        Me.Controls.Add(Me.DataProgramado)
        Me.Controls.Add(Me.Remover)
        Me.Controls.Add(Me.LBOTS)
        Me.Controls.Add(Me.LVOT)
        Me.Controls.Add(Me.PEmitirOT)
        Me.Controls.Add(Me.Nao)
        Me.Controls.Add(Me.Sim)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstadoOTMulti"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Emitir Ordens Trabalho"
        Me.PEmitirOT.ResumeLayout(False)
        Me.PEmitirOT.PerformLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMOTS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents Texto As System.Windows.Forms.Label
    Friend WithEvents Sim As System.Windows.Forms.Button
    Friend WithEvents Nao As System.Windows.Forms.Button
    Friend WithEvents PEmitirOT As System.Windows.Forms.Panel
    Public WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents LBOTS As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents LBErro As System.Windows.Forms.Label
    Friend WithEvents Remover As System.Windows.Forms.Button
    Friend WithEvents CMOTS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoverMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoraProgramado As WindowsControl.TimeControl
    Friend WithEvents DataProgramado As WindowsControl.DateControl
    Friend WithEvents LBDataProgramado As System.Windows.Forms.Label
    Friend WithEvents MotRepro As System.Windows.Forms.Button
    Public WithEvents CodMotRepro As System.Windows.Forms.TextBox
End Class
