<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelEncomenda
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelEncomenda))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.VaiPara = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VaiParaMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBEncomenda = New System.Windows.Forms.Label
        Me.Encomenda = New System.Windows.Forms.Label
        Me.GBImputacao = New System.Windows.Forms.GroupBox
        Me.Rubrica = New System.Windows.Forms.Label
        Me.LBRubrica = New System.Windows.Forms.Label
        Me.Entidade = New System.Windows.Forms.Label
        Me.LBEntidade = New System.Windows.Forms.Label
        Me.Objecto = New System.Windows.Forms.Label
        Me.LBObjecto = New System.Windows.Forms.Label
        Me.OT = New System.Windows.Forms.Label
        Me.LBOT = New System.Windows.Forms.Label
        Me.Armazem = New System.Windows.Forms.Label
        Me.LBArmazem = New System.Windows.Forms.Label
        Me.OPEntArmazem = New System.Windows.Forms.RadioButton
        Me.OPAplDirecta = New System.Windows.Forms.RadioButton
        Me.TBSelEncomendas = New System.Windows.Forms.TabControl
        Me.TBArtigos = New System.Windows.Forms.TabPage
        Me.GBArtigos = New System.Windows.Forms.GroupBox
        Me.LVArtigos = New WindowsControl.ListViewMWW
        Me.TBOutros = New System.Windows.Forms.TabPage
        Me.GBOutros = New System.Windows.Forms.GroupBox
        Me.LVOutros = New WindowsControl.ListViewMWW
        Me.BarraFerramentas.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
        Me.TBSelEncomendas.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        Me.TBOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VaiPara, Me.Sep1})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(744, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'VaiPara
        '
        Me.VaiPara.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.VaiPara.Image = CType(resources.GetObject("VaiPara.Image"), System.Drawing.Image)
        Me.VaiPara.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VaiPara.Name = "VaiPara"
        Me.VaiPara.Size = New System.Drawing.Size(76, 28)
        Me.VaiPara.Text = "Vai Para"
        '
        'Sep1
        '
        Me.Sep1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VaiParaMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(121, 26)
        '
        'VaiParaMenuItem
        '
        Me.VaiParaMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VaiParaMenuItem.Image = CType(resources.GetObject("VaiParaMenuItem.Image"), System.Drawing.Image)
        Me.VaiParaMenuItem.Name = "VaiParaMenuItem"
        Me.VaiParaMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.VaiParaMenuItem.Text = "Vai Para"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBEncomenda
        '
        Me.LBEncomenda.BackColor = System.Drawing.SystemColors.Control
        Me.LBEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEncomenda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBEncomenda.Location = New System.Drawing.Point(12, 40)
        Me.LBEncomenda.Name = "LBEncomenda"
        Me.LBEncomenda.Size = New System.Drawing.Size(100, 20)
        Me.LBEncomenda.TabIndex = 0
        Me.LBEncomenda.Text = "Encomenda"
        Me.LBEncomenda.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Encomenda
        '
        Me.Encomenda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Encomenda.BackColor = System.Drawing.Color.White
        Me.Encomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Encomenda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Encomenda.Location = New System.Drawing.Point(118, 40)
        Me.Encomenda.Name = "Encomenda"
        Me.Encomenda.Size = New System.Drawing.Size(612, 20)
        Me.Encomenda.TabIndex = 1
        Me.Encomenda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBImputacao
        '
        Me.GBImputacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBImputacao.Controls.Add(Me.Rubrica)
        Me.GBImputacao.Controls.Add(Me.LBRubrica)
        Me.GBImputacao.Controls.Add(Me.Entidade)
        Me.GBImputacao.Controls.Add(Me.LBEntidade)
        Me.GBImputacao.Controls.Add(Me.Objecto)
        Me.GBImputacao.Controls.Add(Me.LBObjecto)
        Me.GBImputacao.Controls.Add(Me.OT)
        Me.GBImputacao.Controls.Add(Me.LBOT)
        Me.GBImputacao.Controls.Add(Me.Armazem)
        Me.GBImputacao.Controls.Add(Me.LBArmazem)
        Me.GBImputacao.Controls.Add(Me.OPEntArmazem)
        Me.GBImputacao.Controls.Add(Me.OPAplDirecta)
        Me.GBImputacao.Location = New System.Drawing.Point(12, 338)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(718, 230)
        Me.GBImputacao.TabIndex = 3
        Me.GBImputacao.TabStop = False
        Me.GBImputacao.Text = "Imputação"
        '
        'Rubrica
        '
        Me.Rubrica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Rubrica.BackColor = System.Drawing.Color.White
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rubrica.Location = New System.Drawing.Point(108, 185)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(598, 20)
        Me.Rubrica.TabIndex = 11
        Me.Rubrica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBRubrica
        '
        Me.LBRubrica.BackColor = System.Drawing.SystemColors.Control
        Me.LBRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRubrica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRubrica.Location = New System.Drawing.Point(12, 185)
        Me.LBRubrica.Name = "LBRubrica"
        Me.LBRubrica.Size = New System.Drawing.Size(90, 20)
        Me.LBRubrica.TabIndex = 10
        Me.LBRubrica.Text = "Rubrica"
        Me.LBRubrica.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Entidade
        '
        Me.Entidade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Entidade.BackColor = System.Drawing.Color.White
        Me.Entidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Entidade.Location = New System.Drawing.Point(108, 150)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.Size = New System.Drawing.Size(598, 20)
        Me.Entidade.TabIndex = 9
        Me.Entidade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBEntidade
        '
        Me.LBEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.LBEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBEntidade.Location = New System.Drawing.Point(12, 150)
        Me.LBEntidade.Name = "LBEntidade"
        Me.LBEntidade.Size = New System.Drawing.Size(90, 20)
        Me.LBEntidade.TabIndex = 8
        Me.LBEntidade.Text = "C. Custo"
        Me.LBEntidade.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Objecto
        '
        Me.Objecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Objecto.BackColor = System.Drawing.Color.White
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Objecto.Location = New System.Drawing.Point(108, 115)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(598, 20)
        Me.Objecto.TabIndex = 7
        Me.Objecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBObjecto
        '
        Me.LBObjecto.BackColor = System.Drawing.SystemColors.Control
        Me.LBObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObjecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBObjecto.Location = New System.Drawing.Point(12, 115)
        Me.LBObjecto.Name = "LBObjecto"
        Me.LBObjecto.Size = New System.Drawing.Size(90, 20)
        Me.LBObjecto.TabIndex = 6
        Me.LBObjecto.Text = "Objecto"
        Me.LBObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OT
        '
        Me.OT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OT.BackColor = System.Drawing.Color.White
        Me.OT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OT.Location = New System.Drawing.Point(108, 80)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(598, 20)
        Me.OT.TabIndex = 5
        Me.OT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBOT
        '
        Me.LBOT.BackColor = System.Drawing.SystemColors.Control
        Me.LBOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOT.Location = New System.Drawing.Point(12, 80)
        Me.LBOT.Name = "LBOT"
        Me.LBOT.Size = New System.Drawing.Size(90, 20)
        Me.LBOT.TabIndex = 4
        Me.LBOT.Text = "OT"
        Me.LBOT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Armazem
        '
        Me.Armazem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Armazem.BackColor = System.Drawing.Color.White
        Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Armazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Armazem.Location = New System.Drawing.Point(108, 45)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(598, 20)
        Me.Armazem.TabIndex = 3
        Me.Armazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBArmazem
        '
        Me.LBArmazem.BackColor = System.Drawing.SystemColors.Control
        Me.LBArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArmazem.Location = New System.Drawing.Point(12, 45)
        Me.LBArmazem.Name = "LBArmazem"
        Me.LBArmazem.Size = New System.Drawing.Size(90, 20)
        Me.LBArmazem.TabIndex = 2
        Me.LBArmazem.Text = "Armazem"
        Me.LBArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OPEntArmazem
        '
        Me.OPEntArmazem.AutoSize = True
        Me.OPEntArmazem.Enabled = False
        Me.OPEntArmazem.Location = New System.Drawing.Point(244, 20)
        Me.OPEntArmazem.Name = "OPEntArmazem"
        Me.OPEntArmazem.Size = New System.Drawing.Size(108, 17)
        Me.OPEntArmazem.TabIndex = 1
        Me.OPEntArmazem.TabStop = True
        Me.OPEntArmazem.Text = "Entrada Armazém"
        Me.OPEntArmazem.UseVisualStyleBackColor = True
        '
        'OPAplDirecta
        '
        Me.OPAplDirecta.AutoSize = True
        Me.OPAplDirecta.Enabled = False
        Me.OPAplDirecta.Location = New System.Drawing.Point(108, 20)
        Me.OPAplDirecta.Name = "OPAplDirecta"
        Me.OPAplDirecta.Size = New System.Drawing.Size(109, 17)
        Me.OPAplDirecta.TabIndex = 0
        Me.OPAplDirecta.TabStop = True
        Me.OPAplDirecta.Text = "Aplicação Directa"
        Me.OPAplDirecta.UseVisualStyleBackColor = True
        '
        'TBSelEncomendas
        '
        Me.TBSelEncomendas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBSelEncomendas.Controls.Add(Me.TBArtigos)
        Me.TBSelEncomendas.Controls.Add(Me.TBOutros)
        Me.TBSelEncomendas.Location = New System.Drawing.Point(12, 78)
        Me.TBSelEncomendas.Name = "TBSelEncomendas"
        Me.TBSelEncomendas.SelectedIndex = 0
        Me.TBSelEncomendas.Size = New System.Drawing.Size(718, 240)
        Me.TBSelEncomendas.TabIndex = 2
        '
        'TBArtigos
        '
        Me.TBArtigos.Controls.Add(Me.GBArtigos)
        Me.TBArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBArtigos.Name = "TBArtigos"
        Me.TBArtigos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBArtigos.Size = New System.Drawing.Size(710, 214)
        Me.TBArtigos.TabIndex = 0
        Me.TBArtigos.Text = "Artigos"
        Me.TBArtigos.UseVisualStyleBackColor = True
        '
        'GBArtigos
        '
        Me.GBArtigos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBArtigos.Controls.Add(Me.LVArtigos)
        Me.GBArtigos.Location = New System.Drawing.Point(12, 12)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(690, 190)
        Me.GBArtigos.TabIndex = 0
        Me.GBArtigos.TabStop = False
        '
        'LVArtigos
        '
        Me.LVArtigos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVArtigos.CheckBoxes = True
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(12, 20)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.Size = New System.Drawing.Size(670, 156)
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'TBOutros
        '
        Me.TBOutros.Controls.Add(Me.GBOutros)
        Me.TBOutros.Location = New System.Drawing.Point(4, 22)
        Me.TBOutros.Name = "TBOutros"
        Me.TBOutros.Padding = New System.Windows.Forms.Padding(3)
        Me.TBOutros.Size = New System.Drawing.Size(710, 214)
        Me.TBOutros.TabIndex = 1
        Me.TBOutros.Text = "Outros"
        Me.TBOutros.UseVisualStyleBackColor = True
        '
        'GBOutros
        '
        Me.GBOutros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBOutros.Controls.Add(Me.LVOutros)
        Me.GBOutros.Location = New System.Drawing.Point(12, 12)
        Me.GBOutros.Name = "GBOutros"
        Me.GBOutros.Size = New System.Drawing.Size(690, 190)
        Me.GBOutros.TabIndex = 1
        Me.GBOutros.TabStop = False
        '
        'LVOutros
        '
        Me.LVOutros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVOutros.CheckBoxes = True
        Me.LVOutros.ContextMenuStrip = Me.CMListagem
        Me.LVOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVOutros.FullRowSelect = True
        Me.LVOutros.HideSelection = False
        Me.LVOutros.Location = New System.Drawing.Point(12, 20)
        Me.LVOutros.MultiSelect = False
        Me.LVOutros.Name = "LVOutros"
        Me.LVOutros.Size = New System.Drawing.Size(670, 156)
        Me.LVOutros.TabIndex = 0
        Me.LVOutros.UseCompatibleStateImageBehavior = False
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'SelEncomenda
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(744, 582)
        Me.Controls.Add(Me.TBSelEncomendas)
        Me.Controls.Add(Me.GBImputacao)
        Me.Controls.Add(Me.Encomenda)
        Me.Controls.Add(Me.LBEncomenda)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 621)
        Me.Name = "SelEncomenda"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Artigos Encomenda"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.TBSelEncomendas.ResumeLayout(False)
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.TBOutros.ResumeLayout(False)
        Me.GBOutros.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VaiParaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBEncomenda As System.Windows.Forms.Label
    Friend WithEvents Encomenda As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents VaiPara As System.Windows.Forms.ToolStripButton
    Friend WithEvents GBImputacao As System.Windows.Forms.GroupBox
    Friend WithEvents OPEntArmazem As System.Windows.Forms.RadioButton
    Friend WithEvents OPAplDirecta As System.Windows.Forms.RadioButton
    Friend WithEvents Armazem As System.Windows.Forms.Label
    Friend WithEvents LBArmazem As System.Windows.Forms.Label
    Friend WithEvents Entidade As System.Windows.Forms.Label
    Friend WithEvents LBEntidade As System.Windows.Forms.Label
    Friend WithEvents Objecto As System.Windows.Forms.Label
    Friend WithEvents LBObjecto As System.Windows.Forms.Label
    Friend WithEvents OT As System.Windows.Forms.Label
    Friend WithEvents LBOT As System.Windows.Forms.Label
    Friend WithEvents Rubrica As System.Windows.Forms.Label
    Friend WithEvents LBRubrica As System.Windows.Forms.Label
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TBSelEncomendas As System.Windows.Forms.TabControl
    Friend WithEvents TBArtigos As System.Windows.Forms.TabPage
    Friend WithEvents TBOutros As System.Windows.Forms.TabPage
    Friend WithEvents GBArtigos As System.Windows.Forms.GroupBox
    Friend WithEvents LVArtigos As WindowsControl.ListViewMWW
    Friend WithEvents GBOutros As System.Windows.Forms.GroupBox
    Friend WithEvents LVOutros As WindowsControl.ListViewMWW
End Class
