<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegTransfer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegTransfer))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Hora = New WindowsControl.TimeControl()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDscDocumento = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.CodFuncionario = New System.Windows.Forms.TextBox()
        Me.Funcionario = New System.Windows.Forms.Button()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.LBArzOrigem = New System.Windows.Forms.Label()
        Me.ArmazemOrigem = New System.Windows.Forms.Label()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.GBArmazens = New System.Windows.Forms.GroupBox()
        Me.CodArmazem = New System.Windows.Forms.TextBox()
        Me.Armazem = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.GBArmazens.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.LB1)
        Me.GB1.Controls.Add(Me.Excluir)
        Me.GB1.Controls.Add(Me.Incluir)
        Me.GB1.Controls.Add(Me.Abrir)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDscDocumento)
        Me.GB1.Controls.Add(Me.DscDocumento)
        Me.GB1.Controls.Add(Me.LBRef02)
        Me.GB1.Controls.Add(Me.Ref02)
        Me.GB1.Controls.Add(Me.LBRef01)
        Me.GB1.Controls.Add(Me.Ref01)
        Me.GB1.Controls.Add(Me.CodFuncionario)
        Me.GB1.Controls.Add(Me.Funcionario)
        Me.GB1.Controls.Add(Me.LBRefDocumento)
        Me.GB1.Controls.Add(Me.RefDocumento)
        Me.GB1.Controls.Add(Me.CodTipoDocumento)
        Me.GB1.Controls.Add(Me.TipoDocumento)
        Me.GB1.Location = New System.Drawing.Point(10, 130)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(667, 182)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(370, 32)
        Me.Hora.Margin = New System.Windows.Forms.Padding(4)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 7
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(149, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(85, 146)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 18
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(12, 146)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 16
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(48, 146)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 17
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(280, 32)
        Me.Data.Margin = New System.Windows.Forms.Padding(4)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 6
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(277, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 5
        Me.LBData.Text = "Data e Hora:"
        '
        'LBDscDocumento
        '
        Me.LBDscDocumento.AutoSize = True
        Me.LBDscDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscDocumento.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDscDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBDscDocumento.Location = New System.Drawing.Point(115, 56)
        Me.LBDscDocumento.Name = "LBDscDocumento"
        Me.LBDscDocumento.Size = New System.Drawing.Size(68, 13)
        Me.LBDscDocumento.TabIndex = 12
        Me.LBDscDocumento.Text = "Descrição:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 72)
        Me.DscDocumento.MaxLength = 250
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(532, 20)
        Me.DscDocumento.TabIndex = 13
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(532, 16)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 10
        Me.LBRef02.Text = "Ref. 02:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(535, 32)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(115, 20)
        Me.Ref02.TabIndex = 11
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef01.Location = New System.Drawing.Point(411, 16)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(45, 13)
        Me.LBRef01.TabIndex = 8
        Me.LBRef01.Text = "Ref. 01:"
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(414, 32)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(115, 20)
        Me.Ref01.TabIndex = 9
        '
        'CodFuncionario
        '
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(118, 107)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(532, 20)
        Me.CodFuncionario.TabIndex = 15
        '
        'Funcionario
        '
        Me.Funcionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funcionario.ForeColor = System.Drawing.Color.Brown
        Me.Funcionario.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Funcionario.Location = New System.Drawing.Point(12, 105)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(100, 23)
        Me.Funcionario.TabIndex = 14
        Me.Funcionario.Text = "Responsável"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBRefDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRefDocumento.Location = New System.Drawing.Point(115, 16)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(103, 13)
        Me.LBRefDocumento.TabIndex = 1
        Me.LBRefDocumento.Text = "Ref. Documento:"
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(162, 32)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(110, 20)
        Me.RefDocumento.TabIndex = 4
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(118, 32)
        Me.CodTipoDocumento.MaxLength = 3
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(30, 20)
        Me.CodTipoDocumento.TabIndex = 2
        '
        'TipoDocumento
        '
        Me.TipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoDocumento.ForeColor = System.Drawing.Color.Brown
        Me.TipoDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 30)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(100, 23)
        Me.TipoDocumento.TabIndex = 0
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'LBArzOrigem
        '
        Me.LBArzOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.LBArzOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArzOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArzOrigem.Location = New System.Drawing.Point(12, 30)
        Me.LBArzOrigem.Name = "LBArzOrigem"
        Me.LBArzOrigem.Size = New System.Drawing.Size(100, 20)
        Me.LBArzOrigem.TabIndex = 0
        Me.LBArzOrigem.Text = "Origem"
        Me.LBArzOrigem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ArmazemOrigem
        '
        Me.ArmazemOrigem.BackColor = System.Drawing.Color.White
        Me.ArmazemOrigem.Location = New System.Drawing.Point(118, 30)
        Me.ArmazemOrigem.Name = "ArmazemOrigem"
        Me.ArmazemOrigem.Size = New System.Drawing.Size(532, 20)
        Me.ArmazemOrigem.TabIndex = 1
        Me.ArmazemOrigem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(10, 338)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(667, 180)
        Me.LVArtigos.SmallImageList = Me.ImageList
        Me.LVArtigos.TabIndex = 3
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(134, 70)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Aplicar.Location = New System.Drawing.Point(603, 524)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 11
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(522, 524)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 10
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(441, 524)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 9
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveFirst.Location = New System.Drawing.Point(10, 524)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 4
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Registo.Location = New System.Drawing.Point(72, 524)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 6
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveLast.Location = New System.Drawing.Point(199, 524)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 8
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MovePrevious.Location = New System.Drawing.Point(41, 524)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 5
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveNext.Location = New System.Drawing.Point(168, 524)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 7
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'LBArtigos
        '
        Me.LBArtigos.AutoSize = True
        Me.LBArtigos.Location = New System.Drawing.Point(10, 322)
        Me.LBArtigos.Name = "LBArtigos"
        Me.LBArtigos.Size = New System.Drawing.Size(42, 13)
        Me.LBArtigos.TabIndex = 2
        Me.LBArtigos.Text = "Artigos:"
        '
        'GBArmazens
        '
        Me.GBArmazens.Controls.Add(Me.CodArmazem)
        Me.GBArmazens.Controls.Add(Me.Armazem)
        Me.GBArmazens.Controls.Add(Me.LBArzOrigem)
        Me.GBArmazens.Controls.Add(Me.ArmazemOrigem)
        Me.GBArmazens.Location = New System.Drawing.Point(10, 10)
        Me.GBArmazens.Name = "GBArmazens"
        Me.GBArmazens.Size = New System.Drawing.Size(667, 110)
        Me.GBArmazens.TabIndex = 0
        Me.GBArmazens.TabStop = False
        Me.GBArmazens.Text = "Armazéns"
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(118, 67)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(532, 20)
        Me.CodArmazem.TabIndex = 3
        '
        'Armazem
        '
        Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Armazem.ForeColor = System.Drawing.Color.Brown
        Me.Armazem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Armazem.Location = New System.Drawing.Point(12, 65)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(100, 23)
        Me.Armazem.TabIndex = 2
        Me.Armazem.Text = "Destino"
        Me.Armazem.UseVisualStyleBackColor = True
        '
        'RegTransfer
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(690, 558)
        Me.Controls.Add(Me.GBArmazens)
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
        Me.Name = "RegTransfer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transferência Armazém"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.GBArmazens.ResumeLayout(False)
        Me.GBArmazens.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDscDocumento As System.Windows.Forms.Label
    Public WithEvents DscDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents CodTipoDocumento As System.Windows.Forms.TextBox
    Friend WithEvents TipoDocumento As System.Windows.Forms.Button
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
    Friend WithEvents LBArzOrigem As System.Windows.Forms.Label
    Friend WithEvents ArmazemOrigem As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents GBArmazens As System.Windows.Forms.GroupBox
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents Armazem As System.Windows.Forms.Button
End Class
