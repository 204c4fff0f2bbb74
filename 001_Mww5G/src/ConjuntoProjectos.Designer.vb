<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoProjectos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoProjectos))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.TipoTrabalho = New WindowsControl.UserButtons.SplitButton()
        Me.CMTipoTrabalho = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMTipoManutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTipoTrabMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.LBCodProjecto = New System.Windows.Forms.Label()
        Me.TipoProjecto = New System.Windows.Forms.Button()
        Me.CodProjecto = New System.Windows.Forms.TextBox()
        Me.CodTipoProjecto = New System.Windows.Forms.TextBox()
        Me.GBEstadoProjecto = New System.Windows.Forms.GroupBox()
        Me.EncerradoA = New WindowsControl.DateControl()
        Me.EncerradoDe = New WindowsControl.DateControl()
        Me.ProjEncerrado = New System.Windows.Forms.CheckBox()
        Me.NaoRealizadoA = New WindowsControl.DateControl()
        Me.NaoRealizadoDe = New WindowsControl.DateControl()
        Me.ProjNaoRealizado = New System.Windows.Forms.CheckBox()
        Me.TerminadoA = New WindowsControl.DateControl()
        Me.TerminadoDe = New WindowsControl.DateControl()
        Me.CursoA = New WindowsControl.DateControl()
        Me.CursoDe = New WindowsControl.DateControl()
        Me.LBA = New System.Windows.Forms.Label()
        Me.LBDe = New System.Windows.Forms.Label()
        Me.ProgramadoA = New WindowsControl.DateControl()
        Me.ProgramadoDe = New WindowsControl.DateControl()
        Me.ProjTerminado = New System.Windows.Forms.CheckBox()
        Me.ProjCurso = New System.Windows.Forms.CheckBox()
        Me.ProjProgramado = New System.Windows.Forms.CheckBox()
        Me.LBDscProjecto = New System.Windows.Forms.Label()
        Me.DscProjecto = New System.Windows.Forms.TextBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.CMTipoTrabalho.SuspendLayout()
        Me.GBEstadoProjecto.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(454, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Limpar
        '
        Me.Limpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Limpar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(78, 28)
        Me.Limpar.Text = "Limpar Filtro"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Procurar
        '
        Me.Procurar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(79, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.TipoTrabalho)
        Me.GB1.Controls.Add(Me.CodTipoTrabalho)
        Me.GB1.Controls.Add(Me.LBCodProjecto)
        Me.GB1.Controls.Add(Me.TipoProjecto)
        Me.GB1.Controls.Add(Me.CodProjecto)
        Me.GB1.Controls.Add(Me.CodTipoProjecto)
        Me.GB1.Controls.Add(Me.GBEstadoProjecto)
        Me.GB1.Controls.Add(Me.LBDscProjecto)
        Me.GB1.Controls.Add(Me.DscProjecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(430, 356)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.TipoTrabalho.ContextMenuStrip = Me.CMTipoTrabalho
        Me.TipoTrabalho.Location = New System.Drawing.Point(16, 70)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(100, 23)
        Me.TipoTrabalho.TabIndex = 4
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CMTipoTrabalho
        '
        Me.CMTipoTrabalho.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTipoManutMenuItem, Me.CMTipoTrabMenuItem})
        Me.CMTipoTrabalho.Name = "CMTipoTrabalho"
        Me.CMTipoTrabalho.Size = New System.Drawing.Size(169, 48)
        '
        'CMTipoManutMenuItem
        '
        Me.CMTipoManutMenuItem.Name = "CMTipoManutMenuItem"
        Me.CMTipoManutMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CMTipoManutMenuItem.Text = "Tipo Manutenção"
        '
        'CMTipoTrabMenuItem
        '
        Me.CMTipoTrabMenuItem.Name = "CMTipoTrabMenuItem"
        Me.CMTipoTrabMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CMTipoTrabMenuItem.Text = "Tipo Trabalho"
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(124, 72)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(290, 20)
        Me.CodTipoTrabalho.TabIndex = 5
        '
        'LBCodProjecto
        '
        Me.LBCodProjecto.AutoSize = True
        Me.LBCodProjecto.Location = New System.Drawing.Point(13, 16)
        Me.LBCodProjecto.Name = "LBCodProjecto"
        Me.LBCodProjecto.Size = New System.Drawing.Size(85, 13)
        Me.LBCodProjecto.TabIndex = 0
        Me.LBCodProjecto.Text = "Código Projecto:"
        '
        'TipoProjecto
        '
        Me.TipoProjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoProjecto.Location = New System.Drawing.Point(16, 105)
        Me.TipoProjecto.Name = "TipoProjecto"
        Me.TipoProjecto.Size = New System.Drawing.Size(100, 23)
        Me.TipoProjecto.TabIndex = 6
        Me.TipoProjecto.Text = "Tipo Projecto"
        Me.TipoProjecto.UseVisualStyleBackColor = True
        '
        'CodProjecto
        '
        Me.CodProjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodProjecto.Location = New System.Drawing.Point(16, 32)
        Me.CodProjecto.MaxLength = 12
        Me.CodProjecto.Name = "CodProjecto"
        Me.CodProjecto.Size = New System.Drawing.Size(100, 20)
        Me.CodProjecto.TabIndex = 1
        '
        'CodTipoProjecto
        '
        Me.CodTipoProjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoProjecto.Location = New System.Drawing.Point(124, 107)
        Me.CodTipoProjecto.MaxLength = 5
        Me.CodTipoProjecto.Name = "CodTipoProjecto"
        Me.CodTipoProjecto.Size = New System.Drawing.Size(290, 20)
        Me.CodTipoProjecto.TabIndex = 7
        '
        'GBEstadoProjecto
        '
        Me.GBEstadoProjecto.Controls.Add(Me.EncerradoA)
        Me.GBEstadoProjecto.Controls.Add(Me.EncerradoDe)
        Me.GBEstadoProjecto.Controls.Add(Me.ProjEncerrado)
        Me.GBEstadoProjecto.Controls.Add(Me.NaoRealizadoA)
        Me.GBEstadoProjecto.Controls.Add(Me.NaoRealizadoDe)
        Me.GBEstadoProjecto.Controls.Add(Me.ProjNaoRealizado)
        Me.GBEstadoProjecto.Controls.Add(Me.TerminadoA)
        Me.GBEstadoProjecto.Controls.Add(Me.TerminadoDe)
        Me.GBEstadoProjecto.Controls.Add(Me.CursoA)
        Me.GBEstadoProjecto.Controls.Add(Me.CursoDe)
        Me.GBEstadoProjecto.Controls.Add(Me.LBA)
        Me.GBEstadoProjecto.Controls.Add(Me.LBDe)
        Me.GBEstadoProjecto.Controls.Add(Me.ProgramadoA)
        Me.GBEstadoProjecto.Controls.Add(Me.ProgramadoDe)
        Me.GBEstadoProjecto.Controls.Add(Me.ProjTerminado)
        Me.GBEstadoProjecto.Controls.Add(Me.ProjCurso)
        Me.GBEstadoProjecto.Controls.Add(Me.ProjProgramado)
        Me.GBEstadoProjecto.Location = New System.Drawing.Point(16, 147)
        Me.GBEstadoProjecto.Name = "GBEstadoProjecto"
        Me.GBEstadoProjecto.Size = New System.Drawing.Size(398, 192)
        Me.GBEstadoProjecto.TabIndex = 8
        Me.GBEstadoProjecto.TabStop = False
        Me.GBEstadoProjecto.Text = "Estado Projecto"
        '
        'EncerradoA
        '
        Me.EncerradoA.DateValue = ""
        Me.EncerradoA.Location = New System.Drawing.Point(250, 152)
        Me.EncerradoA.Name = "EncerradoA"
        Me.EncerradoA.ReadOnlyDate = False
        Me.EncerradoA.Size = New System.Drawing.Size(85, 20)
        Me.EncerradoA.TabIndex = 16
        '
        'EncerradoDe
        '
        Me.EncerradoDe.DateValue = ""
        Me.EncerradoDe.Location = New System.Drawing.Point(140, 152)
        Me.EncerradoDe.Name = "EncerradoDe"
        Me.EncerradoDe.ReadOnlyDate = False
        Me.EncerradoDe.Size = New System.Drawing.Size(85, 20)
        Me.EncerradoDe.TabIndex = 15
        '
        'ProjEncerrado
        '
        Me.ProjEncerrado.AutoSize = True
        Me.ProjEncerrado.Location = New System.Drawing.Point(30, 154)
        Me.ProjEncerrado.Name = "ProjEncerrado"
        Me.ProjEncerrado.Size = New System.Drawing.Size(75, 17)
        Me.ProjEncerrado.TabIndex = 14
        Me.ProjEncerrado.Text = "Encerrado"
        Me.ProjEncerrado.UseVisualStyleBackColor = True
        '
        'NaoRealizadoA
        '
        Me.NaoRealizadoA.DateValue = ""
        Me.NaoRealizadoA.Location = New System.Drawing.Point(250, 122)
        Me.NaoRealizadoA.Name = "NaoRealizadoA"
        Me.NaoRealizadoA.ReadOnlyDate = False
        Me.NaoRealizadoA.Size = New System.Drawing.Size(85, 20)
        Me.NaoRealizadoA.TabIndex = 13
        '
        'NaoRealizadoDe
        '
        Me.NaoRealizadoDe.DateValue = ""
        Me.NaoRealizadoDe.Location = New System.Drawing.Point(140, 122)
        Me.NaoRealizadoDe.Name = "NaoRealizadoDe"
        Me.NaoRealizadoDe.ReadOnlyDate = False
        Me.NaoRealizadoDe.Size = New System.Drawing.Size(85, 20)
        Me.NaoRealizadoDe.TabIndex = 12
        '
        'ProjNaoRealizado
        '
        Me.ProjNaoRealizado.AutoSize = True
        Me.ProjNaoRealizado.Location = New System.Drawing.Point(30, 124)
        Me.ProjNaoRealizado.Name = "ProjNaoRealizado"
        Me.ProjNaoRealizado.Size = New System.Drawing.Size(96, 17)
        Me.ProjNaoRealizado.TabIndex = 11
        Me.ProjNaoRealizado.Text = "Não Realizado"
        Me.ProjNaoRealizado.UseVisualStyleBackColor = True
        '
        'TerminadoA
        '
        Me.TerminadoA.DateValue = ""
        Me.TerminadoA.Location = New System.Drawing.Point(250, 92)
        Me.TerminadoA.Name = "TerminadoA"
        Me.TerminadoA.ReadOnlyDate = False
        Me.TerminadoA.Size = New System.Drawing.Size(85, 20)
        Me.TerminadoA.TabIndex = 10
        '
        'TerminadoDe
        '
        Me.TerminadoDe.DateValue = ""
        Me.TerminadoDe.Location = New System.Drawing.Point(140, 92)
        Me.TerminadoDe.Name = "TerminadoDe"
        Me.TerminadoDe.ReadOnlyDate = False
        Me.TerminadoDe.Size = New System.Drawing.Size(85, 20)
        Me.TerminadoDe.TabIndex = 9
        '
        'CursoA
        '
        Me.CursoA.DateValue = ""
        Me.CursoA.Location = New System.Drawing.Point(250, 62)
        Me.CursoA.Name = "CursoA"
        Me.CursoA.ReadOnlyDate = False
        Me.CursoA.Size = New System.Drawing.Size(85, 20)
        Me.CursoA.TabIndex = 7
        '
        'CursoDe
        '
        Me.CursoDe.DateValue = ""
        Me.CursoDe.Location = New System.Drawing.Point(140, 62)
        Me.CursoDe.Name = "CursoDe"
        Me.CursoDe.ReadOnlyDate = False
        Me.CursoDe.Size = New System.Drawing.Size(85, 20)
        Me.CursoDe.TabIndex = 6
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(247, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 1
        Me.LBA.Text = "A:"
        '
        'LBDe
        '
        Me.LBDe.AutoSize = True
        Me.LBDe.Location = New System.Drawing.Point(137, 16)
        Me.LBDe.Name = "LBDe"
        Me.LBDe.Size = New System.Drawing.Size(24, 13)
        Me.LBDe.TabIndex = 0
        Me.LBDe.Text = "De:"
        '
        'ProgramadoA
        '
        Me.ProgramadoA.DateValue = ""
        Me.ProgramadoA.Location = New System.Drawing.Point(250, 32)
        Me.ProgramadoA.Name = "ProgramadoA"
        Me.ProgramadoA.ReadOnlyDate = False
        Me.ProgramadoA.Size = New System.Drawing.Size(85, 20)
        Me.ProgramadoA.TabIndex = 4
        '
        'ProgramadoDe
        '
        Me.ProgramadoDe.DateValue = ""
        Me.ProgramadoDe.Location = New System.Drawing.Point(140, 32)
        Me.ProgramadoDe.Name = "ProgramadoDe"
        Me.ProgramadoDe.ReadOnlyDate = False
        Me.ProgramadoDe.Size = New System.Drawing.Size(85, 20)
        Me.ProgramadoDe.TabIndex = 3
        '
        'ProjTerminado
        '
        Me.ProjTerminado.AutoSize = True
        Me.ProjTerminado.Location = New System.Drawing.Point(30, 94)
        Me.ProjTerminado.Name = "ProjTerminado"
        Me.ProjTerminado.Size = New System.Drawing.Size(76, 17)
        Me.ProjTerminado.TabIndex = 8
        Me.ProjTerminado.Text = "Terminado"
        Me.ProjTerminado.UseVisualStyleBackColor = True
        '
        'ProjCurso
        '
        Me.ProjCurso.AutoSize = True
        Me.ProjCurso.Location = New System.Drawing.Point(30, 64)
        Me.ProjCurso.Name = "ProjCurso"
        Me.ProjCurso.Size = New System.Drawing.Size(71, 17)
        Me.ProjCurso.TabIndex = 5
        Me.ProjCurso.Text = "Em Curso"
        Me.ProjCurso.UseVisualStyleBackColor = True
        '
        'ProjProgramado
        '
        Me.ProjProgramado.AutoSize = True
        Me.ProjProgramado.Location = New System.Drawing.Point(30, 34)
        Me.ProjProgramado.Name = "ProjProgramado"
        Me.ProjProgramado.Size = New System.Drawing.Size(83, 17)
        Me.ProjProgramado.TabIndex = 2
        Me.ProjProgramado.Text = "Programado"
        Me.ProjProgramado.UseVisualStyleBackColor = True
        '
        'LBDscProjecto
        '
        Me.LBDscProjecto.AutoSize = True
        Me.LBDscProjecto.Location = New System.Drawing.Point(121, 16)
        Me.LBDscProjecto.Name = "LBDscProjecto"
        Me.LBDscProjecto.Size = New System.Drawing.Size(100, 13)
        Me.LBDscProjecto.TabIndex = 2
        Me.LBDscProjecto.Text = "Descrição Projecto:"
        '
        'DscProjecto
        '
        Me.DscProjecto.Location = New System.Drawing.Point(124, 32)
        Me.DscProjecto.MaxLength = 255
        Me.DscProjecto.Name = "DscProjecto"
        Me.DscProjecto.Size = New System.Drawing.Size(290, 20)
        Me.DscProjecto.TabIndex = 3
        '
        'ConjuntoProjectos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(454, 401)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoProjectos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Projectos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMTipoTrabalho.ResumeLayout(False)
        Me.GBEstadoProjecto.ResumeLayout(False)
        Me.GBEstadoProjecto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBDscProjecto As System.Windows.Forms.Label
    Public WithEvents DscProjecto As System.Windows.Forms.TextBox
    Public WithEvents CodTipoProjecto As System.Windows.Forms.TextBox
    Friend WithEvents TipoProjecto As System.Windows.Forms.Button
    Public WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents GBEstadoProjecto As System.Windows.Forms.GroupBox
    Friend WithEvents TerminadoA As WindowsControl.DateControl
    Friend WithEvents TerminadoDe As WindowsControl.DateControl
    Friend WithEvents CursoA As WindowsControl.DateControl
    Friend WithEvents CursoDe As WindowsControl.DateControl
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents LBDe As System.Windows.Forms.Label
    Friend WithEvents ProgramadoA As WindowsControl.DateControl
    Friend WithEvents ProgramadoDe As WindowsControl.DateControl
    Friend WithEvents ProjTerminado As System.Windows.Forms.CheckBox
    Friend WithEvents ProjCurso As System.Windows.Forms.CheckBox
    Friend WithEvents ProjProgramado As System.Windows.Forms.CheckBox
    Friend WithEvents LBCodProjecto As System.Windows.Forms.Label
    Friend WithEvents CodProjecto As System.Windows.Forms.TextBox
    Friend WithEvents NaoRealizadoA As WindowsControl.DateControl
    Friend WithEvents NaoRealizadoDe As WindowsControl.DateControl
    Friend WithEvents ProjNaoRealizado As System.Windows.Forms.CheckBox
    Friend WithEvents TipoTrabalho As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMTipoTrabalho As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMTipoManutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTipoTrabMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncerradoA As WindowsControl.DateControl
    Friend WithEvents EncerradoDe As WindowsControl.DateControl
    Friend WithEvents ProjEncerrado As System.Windows.Forms.CheckBox
End Class
