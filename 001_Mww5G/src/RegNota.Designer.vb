<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegNota
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegNota))
        Me.GBNota = New System.Windows.Forms.GroupBox()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Ficheiro = New System.Windows.Forms.TextBox()
        Me.LBFicheiro = New System.Windows.Forms.Label()
        Me.LBFuncionario = New System.Windows.Forms.Label()
        Me.HoraNota = New WindowsControl.TimeControl()
        Me.DataNota = New WindowsControl.DateControl()
        Me.Nota = New System.Windows.Forms.TextBox()
        Me.LBNota = New System.Windows.Forms.Label()
        Me.Funcionario = New System.Windows.Forms.TextBox()
        Me.LBData = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.CMFicheiro = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBNota.SuspendLayout()
        Me.CMFicheiro.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBNota
        '
        Me.GBNota.Controls.Add(Me.Abrir)
        Me.GBNota.Controls.Add(Me.Ficheiro)
        Me.GBNota.Controls.Add(Me.LBFicheiro)
        Me.GBNota.Controls.Add(Me.LBFuncionario)
        Me.GBNota.Controls.Add(Me.HoraNota)
        Me.GBNota.Controls.Add(Me.DataNota)
        Me.GBNota.Controls.Add(Me.Nota)
        Me.GBNota.Controls.Add(Me.LBNota)
        Me.GBNota.Controls.Add(Me.Funcionario)
        Me.GBNota.Controls.Add(Me.LBData)
        Me.GBNota.Location = New System.Drawing.Point(10, 10)
        Me.GBNota.Name = "GBNota"
        Me.GBNota.Size = New System.Drawing.Size(656, 380)
        Me.GBNota.TabIndex = 0
        Me.GBNota.TabStop = False
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(608, 340)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(30, 23)
        Me.Abrir.TabIndex = 9
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Ficheiro
        '
        Me.Ficheiro.BackColor = System.Drawing.Color.White
        Me.Ficheiro.ContextMenuStrip = Me.CMFicheiro
        Me.Ficheiro.Location = New System.Drawing.Point(18, 342)
        Me.Ficheiro.MaxLength = 255
        Me.Ficheiro.Name = "Ficheiro"
        Me.Ficheiro.ReadOnly = True
        Me.Ficheiro.Size = New System.Drawing.Size(580, 20)
        Me.Ficheiro.TabIndex = 8
        '
        'LBFicheiro
        '
        Me.LBFicheiro.AutoSize = True
        Me.LBFicheiro.Location = New System.Drawing.Point(15, 326)
        Me.LBFicheiro.Name = "LBFicheiro"
        Me.LBFicheiro.Size = New System.Drawing.Size(47, 13)
        Me.LBFicheiro.TabIndex = 7
        Me.LBFicheiro.Text = "Ficheiro:"
        '
        'LBFuncionario
        '
        Me.LBFuncionario.AutoSize = True
        Me.LBFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBFuncionario.Location = New System.Drawing.Point(155, 16)
        Me.LBFuncionario.Name = "LBFuncionario"
        Me.LBFuncionario.Size = New System.Drawing.Size(65, 13)
        Me.LBFuncionario.TabIndex = 3
        Me.LBFuncionario.Text = "Funcionário:"
        Me.LBFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HoraNota
        '
        Me.HoraNota.BackColor = System.Drawing.Color.White
        Me.HoraNota.Location = New System.Drawing.Point(110, 32)
        Me.HoraNota.Name = "HoraNota"
        Me.HoraNota.ReadOnly = True
        Me.HoraNota.Size = New System.Drawing.Size(36, 20)
        Me.HoraNota.TabIndex = 2
        '
        'DataNota
        '
        Me.DataNota.DateValue = ""
        Me.DataNota.Location = New System.Drawing.Point(18, 32)
        Me.DataNota.Name = "DataNota"
        Me.DataNota.ReadOnlyDate = True
        Me.DataNota.Size = New System.Drawing.Size(85, 20)
        Me.DataNota.TabIndex = 1
        '
        'Nota
        '
        Me.Nota.AcceptsReturn = True
        Me.Nota.AcceptsTab = True
        Me.Nota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Nota.Location = New System.Drawing.Point(18, 72)
        Me.Nota.Multiline = True
        Me.Nota.Name = "Nota"
        Me.Nota.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Nota.Size = New System.Drawing.Size(620, 250)
        Me.Nota.TabIndex = 6
        '
        'LBNota
        '
        Me.LBNota.AutoSize = True
        Me.LBNota.Location = New System.Drawing.Point(14, 56)
        Me.LBNota.Name = "LBNota"
        Me.LBNota.Size = New System.Drawing.Size(58, 13)
        Me.LBNota.TabIndex = 5
        Me.LBNota.Text = "Descrição:"
        '
        'Funcionario
        '
        Me.Funcionario.BackColor = System.Drawing.Color.White
        Me.Funcionario.Location = New System.Drawing.Point(158, 32)
        Me.Funcionario.MaxLength = 150
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.ReadOnly = True
        Me.Funcionario.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Funcionario.Size = New System.Drawing.Size(480, 20)
        Me.Funcionario.TabIndex = 4
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBData.Location = New System.Drawing.Point(15, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(68, 13)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data e Hora:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(429, 396)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(510, 396)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(591, 396)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 396)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 396)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 396)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 396)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 396)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'CMFicheiro
        '
        Me.CMFicheiro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerMenuItem, Me.Sep1MenuItem, Me.IncluirMenuItem, Me.ExcluirMenuItem})
        Me.CMFicheiro.Name = "ContextMenuStrip1"
        Me.CMFicheiro.Size = New System.Drawing.Size(109, 76)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VerMenuItem.Image = CType(resources.GetObject("VerMenuItem.Image"), System.Drawing.Image)
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(105, 6)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'RegNota
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(678, 428)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.GBNota)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.MoveFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegNota"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nota"
        Me.GBNota.ResumeLayout(False)
        Me.GBNota.PerformLayout()
        Me.CMFicheiro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBNota As System.Windows.Forms.GroupBox
    Friend WithEvents Funcionario As System.Windows.Forms.TextBox
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents LBNota As System.Windows.Forms.Label
    Friend WithEvents Nota As System.Windows.Forms.TextBox
    Friend WithEvents DataNota As WindowsControl.DateControl
    Friend WithEvents HoraNota As WindowsControl.TimeControl
    Friend WithEvents LBFuncionario As System.Windows.Forms.Label
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Ficheiro As System.Windows.Forms.TextBox
    Friend WithEvents LBFicheiro As System.Windows.Forms.Label
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents CMFicheiro As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
