Imports Mww5G
Namespace Global.Mww5G
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegDocumento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegDocumento))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.DataValidade = New WindowsControl.DateControl()
        Me.CBEstadoDoc = New System.Windows.Forms.CheckBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Ficheiro = New System.Windows.Forms.TextBox()
        Me.CMFicheiro = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBFicheiro = New System.Windows.Forms.Label()
        Me.ObsDocumento = New System.Windows.Forms.TextBox()
        Me.LBObsDocumento = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LBDscDocumento = New System.Windows.Forms.Label()
        Me.LBDataValidade = New System.Windows.Forms.Label()
        Me.CodDocumento = New System.Windows.Forms.TextBox()
        Me.LBCodDocumento = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout()
        Me.CMFicheiro.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.DataValidade)
        Me.GB1.Controls.Add(Me.CBEstadoDoc)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Controls.Add(Me.Abrir)
        Me.GB1.Controls.Add(Me.Ficheiro)
        Me.GB1.Controls.Add(Me.LBFicheiro)
        Me.GB1.Controls.Add(Me.ObsDocumento)
        Me.GB1.Controls.Add(Me.LBObsDocumento)
        Me.GB1.Controls.Add(Me.DscDocumento)
        Me.GB1.Controls.Add(Me.LBDscDocumento)
        Me.GB1.Controls.Add(Me.LBDataValidade)
        Me.GB1.Controls.Add(Me.CodDocumento)
        Me.GB1.Controls.Add(Me.LBCodDocumento)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(516, 330)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'DataValidade
        '
        Me.DataValidade.DateValue = ""
        Me.DataValidade.Location = New System.Drawing.Point(257, 72)
        Me.DataValidade.Name = "DataValidade"
        Me.DataValidade.ReadOnlyDate = False
        Me.DataValidade.Size = New System.Drawing.Size(85, 20)
        Me.DataValidade.TabIndex = 5
        '
        'CBEstadoDoc
        '
        Me.CBEstadoDoc.AutoSize = True
        Me.CBEstadoDoc.Location = New System.Drawing.Point(360, 74)
        Me.CBEstadoDoc.Name = "CBEstadoDoc"
        Me.CBEstadoDoc.Size = New System.Drawing.Size(122, 17)
        Me.CBEstadoDoc.TabIndex = 6
        Me.CBEstadoDoc.Text = "Documento Inactivo"
        Me.CBEstadoDoc.UseVisualStyleBackColor = True
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.Color.Brown
        Me.Objecto.Location = New System.Drawing.Point(12, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(390, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(468, 290)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(30, 23)
        Me.Abrir.TabIndex = 13
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Ficheiro
        '
        Me.Ficheiro.BackColor = System.Drawing.Color.White
        Me.Ficheiro.ContextMenuStrip = Me.CMFicheiro
        Me.Ficheiro.Location = New System.Drawing.Point(12, 292)
        Me.Ficheiro.MaxLength = 255
        Me.Ficheiro.Name = "Ficheiro"
        Me.Ficheiro.ReadOnly = True
        Me.Ficheiro.Size = New System.Drawing.Size(450, 20)
        Me.Ficheiro.TabIndex = 12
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
        'LBFicheiro
        '
        Me.LBFicheiro.AutoSize = True
        Me.LBFicheiro.Location = New System.Drawing.Point(9, 276)
        Me.LBFicheiro.Name = "LBFicheiro"
        Me.LBFicheiro.Size = New System.Drawing.Size(47, 13)
        Me.LBFicheiro.TabIndex = 11
        Me.LBFicheiro.Text = "Ficheiro:"
        '
        'ObsDocumento
        '
        Me.ObsDocumento.Location = New System.Drawing.Point(12, 152)
        Me.ObsDocumento.MaxLength = 65535
        Me.ObsDocumento.Multiline = True
        Me.ObsDocumento.Name = "ObsDocumento"
        Me.ObsDocumento.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ObsDocumento.Size = New System.Drawing.Size(486, 120)
        Me.ObsDocumento.TabIndex = 10
        '
        'LBObsDocumento
        '
        Me.LBObsDocumento.AutoSize = True
        Me.LBObsDocumento.Location = New System.Drawing.Point(9, 136)
        Me.LBObsDocumento.Name = "LBObsDocumento"
        Me.LBObsDocumento.Size = New System.Drawing.Size(73, 13)
        Me.LBObsDocumento.TabIndex = 9
        Me.LBObsDocumento.Text = "Observações:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(12, 112)
        Me.DscDocumento.MaxLength = 60
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(486, 20)
        Me.DscDocumento.TabIndex = 8
        '
        'LBDscDocumento
        '
        Me.LBDscDocumento.AutoSize = True
        Me.LBDscDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBDscDocumento.Location = New System.Drawing.Point(9, 96)
        Me.LBDscDocumento.Name = "LBDscDocumento"
        Me.LBDscDocumento.Size = New System.Drawing.Size(68, 13)
        Me.LBDscDocumento.TabIndex = 7
        Me.LBDscDocumento.Text = "Descrição:"
        '
        'LBDataValidade
        '
        Me.LBDataValidade.AutoSize = True
        Me.LBDataValidade.Location = New System.Drawing.Point(254, 56)
        Me.LBDataValidade.Name = "LBDataValidade"
        Me.LBDataValidade.Size = New System.Drawing.Size(77, 13)
        Me.LBDataValidade.TabIndex = 4
        Me.LBDataValidade.Text = "Data Validade:"
        '
        'CodDocumento
        '
        Me.CodDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodDocumento.Location = New System.Drawing.Point(12, 72)
        Me.CodDocumento.MaxLength = 25
        Me.CodDocumento.Name = "CodDocumento"
        Me.CodDocumento.Size = New System.Drawing.Size(196, 20)
        Me.CodDocumento.TabIndex = 3
        '
        'LBCodDocumento
        '
        Me.LBCodDocumento.AutoSize = True
        Me.LBCodDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBCodDocumento.Location = New System.Drawing.Point(9, 56)
        Me.LBCodDocumento.Name = "LBCodDocumento"
        Me.LBCodDocumento.Size = New System.Drawing.Size(50, 13)
        Me.LBCodDocumento.TabIndex = 2
        Me.LBCodDocumento.Text = "Código:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(289, 346)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(370, 346)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(451, 346)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 346)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 346)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 346)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 346)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 346)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegDocumento
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(538, 378)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegDocumento"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Documento"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMFicheiro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBDataValidade As System.Windows.Forms.Label
    Friend WithEvents CodDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBCodDocumento As System.Windows.Forms.Label
    Friend WithEvents Ficheiro As System.Windows.Forms.TextBox
    Friend WithEvents LBFicheiro As System.Windows.Forms.Label
    Friend WithEvents ObsDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBObsDocumento As System.Windows.Forms.Label
    Friend WithEvents DscDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBDscDocumento As System.Windows.Forms.Label
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CBEstadoDoc As System.Windows.Forms.CheckBox
    Friend WithEvents DataValidade As WindowsControl.DateControl
    Friend WithEvents CMFicheiro As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
End Namespace
