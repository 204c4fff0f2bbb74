<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegHorarioTrab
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegHorarioTrab))
        Me.Descricao = New System.Windows.Forms.TextBox
        Me.LBDescricao = New System.Windows.Forms.Label
        Me.Codigo = New System.Windows.Forms.TextBox
        Me.LBCodigo = New System.Windows.Forms.Label
        Me.TB1 = New System.Windows.Forms.TabControl
        Me.TBHorario = New System.Windows.Forms.TabPage
        Me.GBHorario = New System.Windows.Forms.GroupBox
        Me.TempoParagem = New System.Windows.Forms.TextBox
        Me.CLBDias = New System.Windows.Forms.CheckedListBox
        Me.LBTempoParagem = New System.Windows.Forms.Label
        Me.InicioTrab = New WindowsControl.TimeControl
        Me.FimTrab = New WindowsControl.TimeControl
        Me.TempoTrabalho = New System.Windows.Forms.TextBox
        Me.LBTempoTrabalho = New System.Windows.Forms.Label
        Me.LBInicioTrab = New System.Windows.Forms.Label
        Me.LBFimTrab = New System.Windows.Forms.Label
        Me.TBFuncionarios = New System.Windows.Forms.TabPage
        Me.GBFuncionarios = New System.Windows.Forms.GroupBox
        Me.Excluir = New System.Windows.Forms.Button
        Me.LVFuncionarios = New WindowsControl.ListViewMWW
        Me.CMFuncionarios = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMIncluir = New System.Windows.Forms.ToolStripMenuItem
        Me.CMExcluir = New System.Windows.Forms.ToolStripMenuItem
        Me.Incluir = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.InicioParagem = New WindowsControl.TimeControl
        Me.FimParagem = New WindowsControl.TimeControl
        Me.LBInicioParagem = New System.Windows.Forms.Label
        Me.LBFimParagem = New System.Windows.Forms.Label
        Me.CBTempoParagem = New System.Windows.Forms.CheckBox
        Me.TB1.SuspendLayout()
        Me.TBHorario.SuspendLayout()
        Me.GBHorario.SuspendLayout()
        Me.TBFuncionarios.SuspendLayout()
        Me.GBFuncionarios.SuspendLayout()
        Me.CMFuncionarios.SuspendLayout()
        Me.SuspendLayout()
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(100, 32)
        Me.Descricao.MaxLength = 200
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Descricao.Size = New System.Drawing.Size(415, 20)
        Me.Descricao.TabIndex = 3
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricao.ForeColor = System.Drawing.Color.Brown
        Me.LBDescricao.Location = New System.Drawing.Point(97, 16)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(68, 13)
        Me.LBDescricao.TabIndex = 2
        Me.LBDescricao.Text = "Descrição:"
        Me.LBDescricao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(10, 32)
        Me.Codigo.MaxLength = 10
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(80, 20)
        Me.Codigo.TabIndex = 1
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(7, 16)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 0
        Me.LBCodigo.Text = "Código:"
        Me.LBCodigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBHorario)
        Me.TB1.Controls.Add(Me.TBFuncionarios)
        Me.TB1.Location = New System.Drawing.Point(10, 66)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(505, 342)
        Me.TB1.TabIndex = 4
        '
        'TBHorario
        '
        Me.TBHorario.Controls.Add(Me.GBHorario)
        Me.TBHorario.Location = New System.Drawing.Point(4, 22)
        Me.TBHorario.Name = "TBHorario"
        Me.TBHorario.Padding = New System.Windows.Forms.Padding(3)
        Me.TBHorario.Size = New System.Drawing.Size(497, 316)
        Me.TBHorario.TabIndex = 0
        Me.TBHorario.Text = "Horário"
        Me.TBHorario.UseVisualStyleBackColor = True
        '
        'GBHorario
        '
        Me.GBHorario.Controls.Add(Me.CBTempoParagem)
        Me.GBHorario.Controls.Add(Me.InicioParagem)
        Me.GBHorario.Controls.Add(Me.FimParagem)
        Me.GBHorario.Controls.Add(Me.LBInicioParagem)
        Me.GBHorario.Controls.Add(Me.LBFimParagem)
        Me.GBHorario.Controls.Add(Me.TempoParagem)
        Me.GBHorario.Controls.Add(Me.CLBDias)
        Me.GBHorario.Controls.Add(Me.LBTempoParagem)
        Me.GBHorario.Controls.Add(Me.InicioTrab)
        Me.GBHorario.Controls.Add(Me.FimTrab)
        Me.GBHorario.Controls.Add(Me.TempoTrabalho)
        Me.GBHorario.Controls.Add(Me.LBTempoTrabalho)
        Me.GBHorario.Controls.Add(Me.LBInicioTrab)
        Me.GBHorario.Controls.Add(Me.LBFimTrab)
        Me.GBHorario.Location = New System.Drawing.Point(12, 12)
        Me.GBHorario.Name = "GBHorario"
        Me.GBHorario.Size = New System.Drawing.Size(472, 290)
        Me.GBHorario.TabIndex = 0
        Me.GBHorario.TabStop = False
        '
        'TempoParagem
        '
        Me.TempoParagem.Location = New System.Drawing.Point(215, 224)
        Me.TempoParagem.MaxLength = 5
        Me.TempoParagem.Name = "TempoParagem"
        Me.TempoParagem.Size = New System.Drawing.Size(80, 20)
        Me.TempoParagem.TabIndex = 12
        Me.TempoParagem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CLBDias
        '
        Me.CLBDias.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CLBDias.FormattingEnabled = True
        Me.CLBDias.Location = New System.Drawing.Point(16, 20)
        Me.CLBDias.Name = "CLBDias"
        Me.CLBDias.Size = New System.Drawing.Size(279, 144)
        Me.CLBDias.TabIndex = 0
        '
        'LBTempoParagem
        '
        Me.LBTempoParagem.AutoSize = True
        Me.LBTempoParagem.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTempoParagem.Location = New System.Drawing.Point(212, 208)
        Me.LBTempoParagem.Name = "LBTempoParagem"
        Me.LBTempoParagem.Size = New System.Drawing.Size(91, 13)
        Me.LBTempoParagem.TabIndex = 11
        Me.LBTempoParagem.Text = "Tempo Paragem:"
        '
        'InicioTrab
        '
        Me.InicioTrab.Location = New System.Drawing.Point(16, 184)
        Me.InicioTrab.Name = "InicioTrab"
        Me.InicioTrab.Size = New System.Drawing.Size(80, 20)
        Me.InicioTrab.TabIndex = 2
        '
        'FimTrab
        '
        Me.FimTrab.Location = New System.Drawing.Point(117, 184)
        Me.FimTrab.Name = "FimTrab"
        Me.FimTrab.Size = New System.Drawing.Size(80, 20)
        Me.FimTrab.TabIndex = 4
        '
        'TempoTrabalho
        '
        Me.TempoTrabalho.Location = New System.Drawing.Point(215, 184)
        Me.TempoTrabalho.MaxLength = 5
        Me.TempoTrabalho.Name = "TempoTrabalho"
        Me.TempoTrabalho.Size = New System.Drawing.Size(80, 20)
        Me.TempoTrabalho.TabIndex = 6
        Me.TempoTrabalho.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTempoTrabalho
        '
        Me.LBTempoTrabalho.AutoSize = True
        Me.LBTempoTrabalho.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTempoTrabalho.Location = New System.Drawing.Point(212, 168)
        Me.LBTempoTrabalho.Name = "LBTempoTrabalho"
        Me.LBTempoTrabalho.Size = New System.Drawing.Size(92, 13)
        Me.LBTempoTrabalho.TabIndex = 5
        Me.LBTempoTrabalho.Text = "Tempo Trabalho:"
        '
        'LBInicioTrab
        '
        Me.LBInicioTrab.AutoSize = True
        Me.LBInicioTrab.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBInicioTrab.Location = New System.Drawing.Point(13, 168)
        Me.LBInicioTrab.Name = "LBInicioTrab"
        Me.LBInicioTrab.Size = New System.Drawing.Size(38, 13)
        Me.LBInicioTrab.TabIndex = 1
        Me.LBInicioTrab.Text = "Início:"
        '
        'LBFimTrab
        '
        Me.LBFimTrab.AutoSize = True
        Me.LBFimTrab.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFimTrab.Location = New System.Drawing.Point(114, 168)
        Me.LBFimTrab.Name = "LBFimTrab"
        Me.LBFimTrab.Size = New System.Drawing.Size(28, 13)
        Me.LBFimTrab.TabIndex = 3
        Me.LBFimTrab.Text = "Fim:"
        '
        'TBFuncionarios
        '
        Me.TBFuncionarios.Controls.Add(Me.GBFuncionarios)
        Me.TBFuncionarios.Location = New System.Drawing.Point(4, 22)
        Me.TBFuncionarios.Name = "TBFuncionarios"
        Me.TBFuncionarios.Size = New System.Drawing.Size(497, 316)
        Me.TBFuncionarios.TabIndex = 2
        Me.TBFuncionarios.Text = "Funcionários"
        Me.TBFuncionarios.UseVisualStyleBackColor = True
        '
        'GBFuncionarios
        '
        Me.GBFuncionarios.Controls.Add(Me.Excluir)
        Me.GBFuncionarios.Controls.Add(Me.LVFuncionarios)
        Me.GBFuncionarios.Controls.Add(Me.Incluir)
        Me.GBFuncionarios.Location = New System.Drawing.Point(12, 12)
        Me.GBFuncionarios.Name = "GBFuncionarios"
        Me.GBFuncionarios.Size = New System.Drawing.Size(472, 290)
        Me.GBFuncionarios.TabIndex = 0
        Me.GBFuncionarios.TabStop = False
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(49, 254)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 3
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'LVFuncionarios
        '
        Me.LVFuncionarios.ContextMenuStrip = Me.CMFuncionarios
        Me.LVFuncionarios.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVFuncionarios.FullRowSelect = True
        Me.LVFuncionarios.HideSelection = False
        Me.LVFuncionarios.Location = New System.Drawing.Point(16, 20)
        Me.LVFuncionarios.MultiSelect = False
        Me.LVFuncionarios.Name = "LVFuncionarios"
        Me.LVFuncionarios.ShowItemToolTips = True
        Me.LVFuncionarios.Size = New System.Drawing.Size(442, 226)
        Me.LVFuncionarios.TabIndex = 0
        Me.LVFuncionarios.UseCompatibleStateImageBehavior = False
        Me.LVFuncionarios.View = System.Windows.Forms.View.Details
        '
        'CMFuncionarios
        '
        Me.CMFuncionarios.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMIncluir, Me.CMExcluir})
        Me.CMFuncionarios.Name = "ContextMenuStrip1"
        Me.CMFuncionarios.Size = New System.Drawing.Size(134, 48)
        '
        'CMIncluir
        '
        Me.CMIncluir.Image = CType(resources.GetObject("CMIncluir.Image"), System.Drawing.Image)
        Me.CMIncluir.Name = "CMIncluir"
        Me.CMIncluir.Size = New System.Drawing.Size(133, 22)
        Me.CMIncluir.Text = "Novo"
        '
        'CMExcluir
        '
        Me.CMExcluir.Image = CType(resources.GetObject("CMExcluir.Image"), System.Drawing.Image)
        Me.CMExcluir.Name = "CMExcluir"
        Me.CMExcluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMExcluir.Size = New System.Drawing.Size(133, 22)
        Me.CMExcluir.Text = "Excluir"
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(16, 254)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 1
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(359, 412)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 11
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(278, 412)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 10
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(440, 412)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 12
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 412)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 7
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 412)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 9
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 412)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 6
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 412)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 8
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 412)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 5
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'InicioParagem
        '
        Me.InicioParagem.Location = New System.Drawing.Point(16, 224)
        Me.InicioParagem.Name = "InicioParagem"
        Me.InicioParagem.Size = New System.Drawing.Size(80, 20)
        Me.InicioParagem.TabIndex = 8
        '
        'FimParagem
        '
        Me.FimParagem.Location = New System.Drawing.Point(117, 224)
        Me.FimParagem.Name = "FimParagem"
        Me.FimParagem.Size = New System.Drawing.Size(80, 20)
        Me.FimParagem.TabIndex = 10
        '
        'LBInicioParagem
        '
        Me.LBInicioParagem.AutoSize = True
        Me.LBInicioParagem.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBInicioParagem.Location = New System.Drawing.Point(13, 208)
        Me.LBInicioParagem.Name = "LBInicioParagem"
        Me.LBInicioParagem.Size = New System.Drawing.Size(38, 13)
        Me.LBInicioParagem.TabIndex = 7
        Me.LBInicioParagem.Text = "Início:"
        '
        'LBFimParagem
        '
        Me.LBFimParagem.AutoSize = True
        Me.LBFimParagem.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFimParagem.Location = New System.Drawing.Point(114, 208)
        Me.LBFimParagem.Name = "LBFimParagem"
        Me.LBFimParagem.Size = New System.Drawing.Size(28, 13)
        Me.LBFimParagem.TabIndex = 9
        Me.LBFimParagem.Text = "Fim:"
        '
        'CBTempoParagem
        '
        Me.CBTempoParagem.AutoSize = True
        Me.CBTempoParagem.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.CBTempoParagem.Location = New System.Drawing.Point(15, 254)
        Me.CBTempoParagem.Name = "CBTempoParagem"
        Me.CBTempoParagem.Size = New System.Drawing.Size(162, 17)
        Me.CBTempoParagem.TabIndex = 13
        Me.CBTempoParagem.Text = "Descontar Tempo Paragem"
        Me.CBTempoParagem.UseVisualStyleBackColor = True
        '
        'RegHorarioTrab
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(524, 443)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Descricao)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.LBDescricao)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.LBCodigo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Codigo)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegHorarioTrab"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Horário trabalho"
        Me.TB1.ResumeLayout(False)
        Me.TBHorario.ResumeLayout(False)
        Me.GBHorario.ResumeLayout(False)
        Me.GBHorario.PerformLayout()
        Me.TBFuncionarios.ResumeLayout(False)
        Me.GBFuncionarios.ResumeLayout(False)
        Me.CMFuncionarios.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Descricao As System.Windows.Forms.TextBox
    Friend WithEvents LBDescricao As System.Windows.Forms.Label
    Friend WithEvents Codigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCodigo As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBHorario As System.Windows.Forms.TabPage
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents TBFuncionarios As System.Windows.Forms.TabPage
    Friend WithEvents LVFuncionarios As WindowsControl.ListViewMWW
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMFuncionarios As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CLBDias As System.Windows.Forms.CheckedListBox
    Friend WithEvents TempoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents FimTrab As WindowsControl.TimeControl
    Friend WithEvents InicioTrab As WindowsControl.TimeControl
    Friend WithEvents LBInicioTrab As System.Windows.Forms.Label
    Friend WithEvents LBTempoTrabalho As System.Windows.Forms.Label
    Friend WithEvents LBFimTrab As System.Windows.Forms.Label
    Friend WithEvents TempoParagem As System.Windows.Forms.TextBox
    Friend WithEvents LBTempoParagem As System.Windows.Forms.Label
    Friend WithEvents GBHorario As System.Windows.Forms.GroupBox
    Friend WithEvents GBFuncionarios As System.Windows.Forms.GroupBox
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents InicioParagem As WindowsControl.TimeControl
    Friend WithEvents FimParagem As WindowsControl.TimeControl
    Friend WithEvents LBInicioParagem As System.Windows.Forms.Label
    Friend WithEvents LBFimParagem As System.Windows.Forms.Label
    Friend WithEvents CBTempoParagem As System.Windows.Forms.CheckBox
End Class
