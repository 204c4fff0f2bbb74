<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegInventario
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegInventario))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.LBRealizado = New System.Windows.Forms.Label()
        Me.Realizado = New System.Windows.Forms.Label()
        Me.Consolidar = New System.Windows.Forms.Button()
        Me.Hora = New WindowsControl.TimeControl()
        Me.LBArmazem = New System.Windows.Forms.Label()
        Me.Armazem = New System.Windows.Forms.Label()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDscInventario = New System.Windows.Forms.Label()
        Me.DscInventario = New System.Windows.Forms.TextBox()
        Me.LBCodInventario = New System.Windows.Forms.Label()
        Me.CodInventario = New System.Windows.Forms.TextBox()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConsolidarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.LBArtigos = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Rubrica)
        Me.GB1.Controls.Add(Me.CodRubrica)
        Me.GB1.Controls.Add(Me.Imprimir)
        Me.GB1.Controls.Add(Me.LBRealizado)
        Me.GB1.Controls.Add(Me.Realizado)
        Me.GB1.Controls.Add(Me.Consolidar)
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.LBArmazem)
        Me.GB1.Controls.Add(Me.Armazem)
        Me.GB1.Controls.Add(Me.Excluir)
        Me.GB1.Controls.Add(Me.Incluir)
        Me.GB1.Controls.Add(Me.Abrir)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDscInventario)
        Me.GB1.Controls.Add(Me.DscInventario)
        Me.GB1.Controls.Add(Me.LBCodInventario)
        Me.GB1.Controls.Add(Me.CodInventario)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(687, 184)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Rubrica
        '
        Me.Rubrica.Location = New System.Drawing.Point(12, 110)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 9
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 112)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(552, 20)
        Me.CodRubrica.TabIndex = 10
        '
        'Imprimir
        '
        Me.Imprimir.Image = CType(resources.GetObject("Imprimir.Image"), System.Drawing.Image)
        Me.Imprimir.Location = New System.Drawing.Point(500, 150)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(27, 23)
        Me.Imprimir.TabIndex = 15
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'LBRealizado
        '
        Me.LBRealizado.AutoSize = True
        Me.LBRealizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRealizado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRealizado.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRealizado.Location = New System.Drawing.Point(567, 136)
        Me.LBRealizado.Name = "LBRealizado"
        Me.LBRealizado.Size = New System.Drawing.Size(74, 13)
        Me.LBRealizado.TabIndex = 16
        Me.LBRealizado.Text = "Realizado (%):"
        '
        'Realizado
        '
        Me.Realizado.BackColor = System.Drawing.Color.White
        Me.Realizado.Location = New System.Drawing.Point(570, 152)
        Me.Realizado.Name = "Realizado"
        Me.Realizado.Size = New System.Drawing.Size(100, 20)
        Me.Realizado.TabIndex = 17
        Me.Realizado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Consolidar
        '
        Me.Consolidar.Image = CType(resources.GetObject("Consolidar.Image"), System.Drawing.Image)
        Me.Consolidar.Location = New System.Drawing.Point(452, 150)
        Me.Consolidar.Name = "Consolidar"
        Me.Consolidar.Size = New System.Drawing.Size(27, 23)
        Me.Consolidar.TabIndex = 14
        Me.Consolidar.UseVisualStyleBackColor = True
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(208, 72)
        Me.Hora.Margin = New System.Windows.Forms.Padding(4)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 4
        '
        'LBArmazem
        '
        Me.LBArmazem.BackColor = System.Drawing.SystemColors.Control
        Me.LBArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArmazem.Location = New System.Drawing.Point(12, 30)
        Me.LBArmazem.Name = "LBArmazem"
        Me.LBArmazem.Size = New System.Drawing.Size(100, 20)
        Me.LBArmazem.TabIndex = 0
        Me.LBArmazem.Text = "Armazém"
        Me.LBArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Armazem
        '
        Me.Armazem.BackColor = System.Drawing.Color.White
        Me.Armazem.Location = New System.Drawing.Point(118, 30)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(552, 20)
        Me.Armazem.TabIndex = 1
        Me.Armazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(84, 150)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 13
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(12, 150)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 11
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(48, 150)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 12
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(118, 72)
        Me.Data.Margin = New System.Windows.Forms.Padding(4)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 3
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(115, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 2
        Me.LBData.Text = "Data e Hora:"
        '
        'LBDscInventario
        '
        Me.LBDscInventario.AutoSize = True
        Me.LBDscInventario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscInventario.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDscInventario.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBDscInventario.Location = New System.Drawing.Point(367, 56)
        Me.LBDscInventario.Name = "LBDscInventario"
        Me.LBDscInventario.Size = New System.Drawing.Size(68, 13)
        Me.LBDscInventario.TabIndex = 7
        Me.LBDscInventario.Text = "Descrição:"
        '
        'DscInventario
        '
        Me.DscInventario.Location = New System.Drawing.Point(370, 72)
        Me.DscInventario.MaxLength = 200
        Me.DscInventario.Name = "DscInventario"
        Me.DscInventario.Size = New System.Drawing.Size(300, 20)
        Me.DscInventario.TabIndex = 8
        '
        'LBCodInventario
        '
        Me.LBCodInventario.AutoSize = True
        Me.LBCodInventario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodInventario.ForeColor = System.Drawing.Color.Brown
        Me.LBCodInventario.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBCodInventario.Location = New System.Drawing.Point(257, 56)
        Me.LBCodInventario.Name = "LBCodInventario"
        Me.LBCodInventario.Size = New System.Drawing.Size(50, 13)
        Me.LBCodInventario.TabIndex = 5
        Me.LBCodInventario.Text = "Código:"
        '
        'CodInventario
        '
        Me.CodInventario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodInventario.Location = New System.Drawing.Point(260, 72)
        Me.CodInventario.MaxLength = 15
        Me.CodInventario.Name = "CodInventario"
        Me.CodInventario.Size = New System.Drawing.Size(100, 20)
        Me.CodInventario.TabIndex = 6
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(10, 218)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(687, 320)
        Me.LVArtigos.SmallImageList = Me.ImageList
        Me.LVArtigos.TabIndex = 2
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ConsolidarMenuItem, Me.Sep2MenuItem, Me.ImprimirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(162, 126)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ConsolidarMenuItem
        '
        Me.ConsolidarMenuItem.Image = CType(resources.GetObject("ConsolidarMenuItem.Image"), System.Drawing.Image)
        Me.ConsolidarMenuItem.Name = "ConsolidarMenuItem"
        Me.ConsolidarMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ConsolidarMenuItem.Text = "Consolidar"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Aplicar.Location = New System.Drawing.Point(623, 544)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 10
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(542, 544)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 9
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(461, 544)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 8
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveFirst.Location = New System.Drawing.Point(10, 544)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 3
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Registo.Location = New System.Drawing.Point(72, 544)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 5
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveLast.Location = New System.Drawing.Point(199, 544)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 7
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MovePrevious.Location = New System.Drawing.Point(41, 544)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 4
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveNext.Location = New System.Drawing.Point(168, 544)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 6
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'LBArtigos
        '
        Me.LBArtigos.AutoSize = True
        Me.LBArtigos.Location = New System.Drawing.Point(10, 202)
        Me.LBArtigos.Name = "LBArtigos"
        Me.LBArtigos.Size = New System.Drawing.Size(42, 13)
        Me.LBArtigos.TabIndex = 1
        Me.LBArtigos.Text = "Artigos:"
        '
        'RegInventario
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(710, 578)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.LBArtigos)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.LVArtigos)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegInventario"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventário"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDscInventario As System.Windows.Forms.Label
    Public WithEvents DscInventario As System.Windows.Forms.TextBox
    Friend WithEvents LBCodInventario As System.Windows.Forms.Label
    Friend WithEvents CodInventario As System.Windows.Forms.TextBox
    Public WithEvents LVArtigos As WindowsControl.ListViewMWW
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBArtigos As System.Windows.Forms.Label
    Friend WithEvents LBArmazem As System.Windows.Forms.Label
    Friend WithEvents Armazem As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Consolidar As System.Windows.Forms.Button
    Friend WithEvents LBRealizado As System.Windows.Forms.Label
    Friend WithEvents Realizado As System.Windows.Forms.Label
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConsolidarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Public WithEvents CodRubrica As System.Windows.Forms.TextBox
End Class
