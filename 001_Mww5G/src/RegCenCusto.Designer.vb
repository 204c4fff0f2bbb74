<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegCenCusto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegCenCusto))
        Me.GBCenCusto = New System.Windows.Forms.GroupBox()
        Me.CBInactivo = New System.Windows.Forms.CheckBox()
        Me.Moeda = New System.Windows.Forms.Button()
        Me.CodMoeda = New System.Windows.Forms.TextBox()
        Me.LBCaract = New System.Windows.Forms.Label()
        Me.ExcluirCaract = New System.Windows.Forms.Button()
        Me.AbrirCaract = New System.Windows.Forms.Button()
        Me.IncluirCaract = New System.Windows.Forms.Button()
        Me.NivelSuperior = New System.Windows.Forms.Label()
        Me.LBNivelSuperior = New System.Windows.Forms.Label()
        Me.DscCenCusto = New System.Windows.Forms.TextBox()
        Me.LBDscCenCusto = New System.Windows.Forms.Label()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.LVCaract = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Incluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Excluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBCodCenCusto = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.GBCenCusto.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBCenCusto
        '
        Me.GBCenCusto.Controls.Add(Me.CBInactivo)
        Me.GBCenCusto.Controls.Add(Me.Moeda)
        Me.GBCenCusto.Controls.Add(Me.CodMoeda)
        Me.GBCenCusto.Controls.Add(Me.LBCaract)
        Me.GBCenCusto.Controls.Add(Me.ExcluirCaract)
        Me.GBCenCusto.Controls.Add(Me.AbrirCaract)
        Me.GBCenCusto.Controls.Add(Me.IncluirCaract)
        Me.GBCenCusto.Controls.Add(Me.NivelSuperior)
        Me.GBCenCusto.Controls.Add(Me.LBNivelSuperior)
        Me.GBCenCusto.Controls.Add(Me.DscCenCusto)
        Me.GBCenCusto.Controls.Add(Me.LBDscCenCusto)
        Me.GBCenCusto.Controls.Add(Me.CodCenCusto)
        Me.GBCenCusto.Controls.Add(Me.LVCaract)
        Me.GBCenCusto.Controls.Add(Me.LBCodCenCusto)
        Me.GBCenCusto.Location = New System.Drawing.Point(10, 10)
        Me.GBCenCusto.Name = "GBCenCusto"
        Me.GBCenCusto.Size = New System.Drawing.Size(696, 480)
        Me.GBCenCusto.TabIndex = 0
        Me.GBCenCusto.TabStop = False
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(614, 137)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 8
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'Moeda
        '
        Me.Moeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Moeda.ForeColor = System.Drawing.Color.Brown
        Me.Moeda.Location = New System.Drawing.Point(17, 105)
        Me.Moeda.Name = "Moeda"
        Me.Moeda.Size = New System.Drawing.Size(90, 23)
        Me.Moeda.TabIndex = 6
        Me.Moeda.Text = "Moeda"
        Me.Moeda.UseVisualStyleBackColor = True
        '
        'CodMoeda
        '
        Me.CodMoeda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodMoeda.Location = New System.Drawing.Point(113, 107)
        Me.CodMoeda.MaxLength = 3
        Me.CodMoeda.Name = "CodMoeda"
        Me.CodMoeda.Size = New System.Drawing.Size(565, 20)
        Me.CodMoeda.TabIndex = 7
        '
        'LBCaract
        '
        Me.LBCaract.AutoSize = True
        Me.LBCaract.Location = New System.Drawing.Point(15, 144)
        Me.LBCaract.Name = "LBCaract"
        Me.LBCaract.Size = New System.Drawing.Size(81, 13)
        Me.LBCaract.TabIndex = 9
        Me.LBCaract.Text = "Características:"
        '
        'ExcluirCaract
        '
        Me.ExcluirCaract.Image = CType(resources.GetObject("ExcluirCaract.Image"), System.Drawing.Image)
        Me.ExcluirCaract.Location = New System.Drawing.Point(83, 442)
        Me.ExcluirCaract.Name = "ExcluirCaract"
        Me.ExcluirCaract.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirCaract.TabIndex = 13
        Me.ExcluirCaract.UseVisualStyleBackColor = True
        '
        'AbrirCaract
        '
        Me.AbrirCaract.Image = CType(resources.GetObject("AbrirCaract.Image"), System.Drawing.Image)
        Me.AbrirCaract.Location = New System.Drawing.Point(50, 442)
        Me.AbrirCaract.Name = "AbrirCaract"
        Me.AbrirCaract.Size = New System.Drawing.Size(27, 23)
        Me.AbrirCaract.TabIndex = 12
        Me.AbrirCaract.UseVisualStyleBackColor = True
        '
        'IncluirCaract
        '
        Me.IncluirCaract.Image = CType(resources.GetObject("IncluirCaract.Image"), System.Drawing.Image)
        Me.IncluirCaract.Location = New System.Drawing.Point(17, 442)
        Me.IncluirCaract.Name = "IncluirCaract"
        Me.IncluirCaract.Size = New System.Drawing.Size(27, 23)
        Me.IncluirCaract.TabIndex = 11
        Me.IncluirCaract.UseVisualStyleBackColor = True
        '
        'NivelSuperior
        '
        Me.NivelSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NivelSuperior.ForeColor = System.Drawing.Color.Blue
        Me.NivelSuperior.Location = New System.Drawing.Point(18, 32)
        Me.NivelSuperior.Name = "NivelSuperior"
        Me.NivelSuperior.Size = New System.Drawing.Size(660, 20)
        Me.NivelSuperior.TabIndex = 1
        Me.NivelSuperior.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NivelSuperior.UseMnemonic = False
        '
        'LBNivelSuperior
        '
        Me.LBNivelSuperior.AutoSize = True
        Me.LBNivelSuperior.Location = New System.Drawing.Point(15, 16)
        Me.LBNivelSuperior.Name = "LBNivelSuperior"
        Me.LBNivelSuperior.Size = New System.Drawing.Size(78, 13)
        Me.LBNivelSuperior.TabIndex = 0
        Me.LBNivelSuperior.Text = "Nível Superior:"
        '
        'DscCenCusto
        '
        Me.DscCenCusto.Location = New System.Drawing.Point(184, 72)
        Me.DscCenCusto.MaxLength = 50
        Me.DscCenCusto.Name = "DscCenCusto"
        Me.DscCenCusto.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DscCenCusto.Size = New System.Drawing.Size(494, 20)
        Me.DscCenCusto.TabIndex = 5
        '
        'LBDscCenCusto
        '
        Me.LBDscCenCusto.AutoSize = True
        Me.LBDscCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscCenCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscCenCusto.Location = New System.Drawing.Point(181, 56)
        Me.LBDscCenCusto.Name = "LBDscCenCusto"
        Me.LBDscCenCusto.Size = New System.Drawing.Size(68, 13)
        Me.LBDscCenCusto.TabIndex = 4
        Me.LBDscCenCusto.Text = "Descrição:"
        Me.LBDscCenCusto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(18, 72)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(160, 20)
        Me.CodCenCusto.TabIndex = 3
        '
        'LVCaract
        '
        Me.LVCaract.CheckBoxes = True
        Me.LVCaract.ContextMenuStrip = Me.CMListagem
        Me.LVCaract.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVCaract.FullRowSelect = True
        Me.LVCaract.HideSelection = False
        Me.LVCaract.Location = New System.Drawing.Point(18, 160)
        Me.LVCaract.MultiSelect = False
        Me.LVCaract.Name = "LVCaract"
        Me.LVCaract.ShowItemToolTips = True
        Me.LVCaract.Size = New System.Drawing.Size(660, 274)
        Me.LVCaract.TabIndex = 10
        Me.LVCaract.UseCompatibleStateImageBehavior = False
        Me.LVCaract.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(134, 70)
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(133, 22)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(133, 22)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Excluir.Size = New System.Drawing.Size(133, 22)
        Me.Excluir.Text = "Excluir"
        '
        'LBCodCenCusto
        '
        Me.LBCodCenCusto.AutoSize = True
        Me.LBCodCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodCenCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBCodCenCusto.Location = New System.Drawing.Point(15, 56)
        Me.LBCodCenCusto.Name = "LBCodCenCusto"
        Me.LBCodCenCusto.Size = New System.Drawing.Size(50, 13)
        Me.LBCodCenCusto.TabIndex = 2
        Me.LBCodCenCusto.Text = "Código:"
        Me.LBCodCenCusto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(469, 496)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(550, 496)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(631, 496)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 496)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 496)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 496)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 496)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 496)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegCenCusto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(718, 528)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.GBCenCusto)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegCenCusto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Centro Custo"
        Me.GBCenCusto.ResumeLayout(False)
        Me.GBCenCusto.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBCenCusto As System.Windows.Forms.GroupBox
    Friend WithEvents DscCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscCenCusto As System.Windows.Forms.Label
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBCodCenCusto As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents NivelSuperior As System.Windows.Forms.Label
    Friend WithEvents LBNivelSuperior As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Public WithEvents LVCaract As WindowsControl.ListViewMWW
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ExcluirCaract As System.Windows.Forms.Button
    Friend WithEvents AbrirCaract As System.Windows.Forms.Button
    Friend WithEvents IncluirCaract As System.Windows.Forms.Button
    Friend WithEvents LBCaract As System.Windows.Forms.Label
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Moeda As Button
    Friend WithEvents CodMoeda As TextBox
    Friend WithEvents CBInactivo As CheckBox
End Class
