<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegURLDoc
    Inherits System.Windows.Forms.Form

    'Form a substituir o Dispose para limpar a lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegURLDoc))
        Me.GBNota = New System.Windows.Forms.GroupBox()
        Me.OPURL = New System.Windows.Forms.RadioButton()
        Me.OPFicheiro = New System.Windows.Forms.RadioButton()
        Me.Titulo = New System.Windows.Forms.TextBox()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Ficheiro = New System.Windows.Forms.TextBox()
        Me.CMFicheiro = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.GBNota.SuspendLayout()
        Me.CMFicheiro.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBNota
        '
        Me.GBNota.Controls.Add(Me.OPURL)
        Me.GBNota.Controls.Add(Me.OPFicheiro)
        Me.GBNota.Controls.Add(Me.Titulo)
        Me.GBNota.Controls.Add(Me.LBTitulo)
        Me.GBNota.Controls.Add(Me.Abrir)
        Me.GBNota.Controls.Add(Me.Ficheiro)
        Me.GBNota.Location = New System.Drawing.Point(10, 10)
        Me.GBNota.Name = "GBNota"
        Me.GBNota.Size = New System.Drawing.Size(656, 120)
        Me.GBNota.TabIndex = 0
        Me.GBNota.TabStop = False
        '
        'OPURL
        '
        Me.OPURL.AutoSize = True
        Me.OPURL.Location = New System.Drawing.Point(86, 60)
        Me.OPURL.Name = "OPURL"
        Me.OPURL.Size = New System.Drawing.Size(47, 17)
        Me.OPURL.TabIndex = 3
        Me.OPURL.TabStop = True
        Me.OPURL.Text = "URL"
        Me.OPURL.UseVisualStyleBackColor = True
        '
        'OPFicheiro
        '
        Me.OPFicheiro.AutoSize = True
        Me.OPFicheiro.Location = New System.Drawing.Point(18, 60)
        Me.OPFicheiro.Name = "OPFicheiro"
        Me.OPFicheiro.Size = New System.Drawing.Size(62, 17)
        Me.OPFicheiro.TabIndex = 2
        Me.OPFicheiro.TabStop = True
        Me.OPFicheiro.Text = "Ficheiro"
        Me.OPFicheiro.UseVisualStyleBackColor = True
        '
        'Titulo
        '
        Me.Titulo.Location = New System.Drawing.Point(18, 32)
        Me.Titulo.MaxLength = 150
        Me.Titulo.Name = "Titulo"
        Me.Titulo.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Titulo.Size = New System.Drawing.Size(620, 20)
        Me.Titulo.TabIndex = 1
        '
        'LBTitulo
        '
        Me.LBTitulo.AutoSize = True
        Me.LBTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.ForeColor = System.Drawing.Color.Brown
        Me.LBTitulo.Location = New System.Drawing.Point(15, 16)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Size = New System.Drawing.Size(45, 13)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Título:"
        Me.LBTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(608, 80)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(30, 23)
        Me.Abrir.TabIndex = 5
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Ficheiro
        '
        Me.Ficheiro.BackColor = System.Drawing.Color.White
        Me.Ficheiro.ContextMenuStrip = Me.CMFicheiro
        Me.Ficheiro.Location = New System.Drawing.Point(18, 82)
        Me.Ficheiro.MaxLength = 255
        Me.Ficheiro.Name = "Ficheiro"
        Me.Ficheiro.ReadOnly = True
        Me.Ficheiro.Size = New System.Drawing.Size(580, 20)
        Me.Ficheiro.TabIndex = 4
        '
        'CMFicheiro
        '
        Me.CMFicheiro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerMenuItem, Me.ToolStripSeparator1, Me.IncluirMenuItem, Me.ExcluirMenuItem})
        Me.CMFicheiro.Name = "ContextMenuStrip1"
        Me.CMFicheiro.Size = New System.Drawing.Size(110, 76)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VerMenuItem.Image = CType(resources.GetObject("VerMenuItem.Image"), System.Drawing.Image)
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(106, 6)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(429, 136)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(510, 136)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(591, 136)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 136)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 136)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 136)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 136)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 136)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegURLDoc
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(678, 169)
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
        Me.Name = "RegURLDoc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ficheiro / URL"
        Me.GBNota.ResumeLayout(False)
        Me.GBNota.PerformLayout()
        Me.CMFicheiro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBNota As System.Windows.Forms.GroupBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Ficheiro As System.Windows.Forms.TextBox
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents CMFicheiro As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Titulo As System.Windows.Forms.TextBox
    Friend WithEvents LBTitulo As System.Windows.Forms.Label
    Friend WithEvents OPURL As System.Windows.Forms.RadioButton
    Friend WithEvents OPFicheiro As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
