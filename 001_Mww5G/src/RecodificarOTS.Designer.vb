<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecodificarOTS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecodificarOTS))
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.Texto = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.PRecodificarOT = New System.Windows.Forms.Panel()
        Me.LBObjecto = New System.Windows.Forms.Label()
        Me.LBSerie = New System.Windows.Forms.Label()
        Me.CBSerie = New System.Windows.Forms.ComboBox()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBOT = New System.Windows.Forms.Label()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PRecodificarOT.SuspendLayout()
        Me.SuspendLayout()
        '
        'PBImagem
        '
        Me.PBImagem.Image = CType(resources.GetObject("PBImagem.Image"), System.Drawing.Image)
        Me.PBImagem.Location = New System.Drawing.Point(12, 12)
        Me.PBImagem.Name = "PBImagem"
        Me.PBImagem.Size = New System.Drawing.Size(48, 48)
        Me.PBImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBImagem.TabIndex = 0
        Me.PBImagem.TabStop = False
        '
        'Texto
        '
        Me.Texto.AutoSize = True
        Me.Texto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texto.Location = New System.Drawing.Point(74, 18)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(425, 15)
        Me.Texto.TabIndex = 0
        Me.Texto.Text = "Deseja recodificar as Ordens Trabalho Programadas e Em Curso para o Objecto?"
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(682, 508)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Location = New System.Drawing.Point(767, 508)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 4
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'PRecodificarOT
        '
        Me.PRecodificarOT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PRecodificarOT.AutoSize = True
        Me.PRecodificarOT.BackColor = System.Drawing.Color.White
        Me.PRecodificarOT.Controls.Add(Me.LBObjecto)
        Me.PRecodificarOT.Controls.Add(Me.LBSerie)
        Me.PRecodificarOT.Controls.Add(Me.CBSerie)
        Me.PRecodificarOT.Controls.Add(Me.PBImagem)
        Me.PRecodificarOT.Controls.Add(Me.Texto)
        Me.PRecodificarOT.Location = New System.Drawing.Point(0, 0)
        Me.PRecodificarOT.Name = "PRecodificarOT"
        Me.PRecodificarOT.Size = New System.Drawing.Size(856, 82)
        Me.PRecodificarOT.TabIndex = 0
        '
        'LBObjecto
        '
        Me.LBObjecto.AutoSize = True
        Me.LBObjecto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObjecto.Location = New System.Drawing.Point(77, 43)
        Me.LBObjecto.Name = "LBObjecto"
        Me.LBObjecto.Size = New System.Drawing.Size(62, 15)
        Me.LBObjecto.TabIndex = 1
        Me.LBObjecto.Text = "LBObjecto"
        '
        'LBSerie
        '
        Me.LBSerie.AutoSize = True
        Me.LBSerie.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSerie.Location = New System.Drawing.Point(717, 21)
        Me.LBSerie.Name = "LBSerie"
        Me.LBSerie.Size = New System.Drawing.Size(66, 15)
        Me.LBSerie.TabIndex = 2
        Me.LBSerie.Text = "Nova Série:"
        '
        'CBSerie
        '
        Me.CBSerie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBSerie.FormattingEnabled = True
        Me.CBSerie.Location = New System.Drawing.Point(720, 39)
        Me.CBSerie.Name = "CBSerie"
        Me.CBSerie.Size = New System.Drawing.Size(120, 21)
        Me.CBSerie.TabIndex = 3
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
        Me.LVOT.Size = New System.Drawing.Size(830, 400)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 1
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBOT
        '
        Me.LBOT.AutoSize = True
        Me.LBOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOT.Location = New System.Drawing.Point(15, 510)
        Me.LBOT.Name = "LBOT"
        Me.LBOT.Size = New System.Drawing.Size(34, 15)
        Me.LBOT.TabIndex = 2
        Me.LBOT.Text = "LBOT"
        '
        'RecodificarOTS
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(856, 538)
        Me.Controls.Add(Me.LBOT)
        Me.Controls.Add(Me.LVOT)
        Me.Controls.Add(Me.PRecodificarOT)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RecodificarOTS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recodificar OTS"
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PRecodificarOT.ResumeLayout(False)
        Me.PRecodificarOT.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents Texto As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents PRecodificarOT As System.Windows.Forms.Panel
    Public WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents LBOT As System.Windows.Forms.Label
    Friend WithEvents CBSerie As System.Windows.Forms.ComboBox
    Friend WithEvents LBObjecto As System.Windows.Forms.Label
    Friend WithEvents LBSerie As System.Windows.Forms.Label
End Class
