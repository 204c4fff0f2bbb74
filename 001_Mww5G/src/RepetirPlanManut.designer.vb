<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepetirPlanManut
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RepetirPlanManut))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.LBFMP = New System.Windows.Forms.Label
        Me.LBObjInvalidos = New System.Windows.Forms.Label
        Me.LBObjTotal = New System.Windows.Forms.Label
        Me.Excluir = New System.Windows.Forms.Button
        Me.Incluir = New System.Windows.Forms.Button
        Me.LBObjDestino = New System.Windows.Forms.Label
        Me.LVObjectos = New WindowsControl.ListViewMWW
        Me.CMObjectos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LVPlanosManutencao = New WindowsControl.ListViewMWW
        Me.Objecto = New System.Windows.Forms.Label
        Me.LBObjecto = New System.Windows.Forms.Label
        Me.Fechar = New System.Windows.Forms.Button
        Me.Repetir = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout()
        Me.CMObjectos.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBFMP)
        Me.GB1.Controls.Add(Me.LBObjInvalidos)
        Me.GB1.Controls.Add(Me.LBObjTotal)
        Me.GB1.Controls.Add(Me.Excluir)
        Me.GB1.Controls.Add(Me.Incluir)
        Me.GB1.Controls.Add(Me.LBObjDestino)
        Me.GB1.Controls.Add(Me.LVObjectos)
        Me.GB1.Controls.Add(Me.LVPlanosManutencao)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.LBObjecto)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(760, 545)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBFMP
        '
        Me.LBFMP.AutoSize = True
        Me.LBFMP.Location = New System.Drawing.Point(709, 276)
        Me.LBFMP.Name = "LBFMP"
        Me.LBFMP.Size = New System.Drawing.Size(42, 13)
        Me.LBFMP.TabIndex = 3
        Me.LBFMP.Text = "LBFMP"
        '
        'LBObjInvalidos
        '
        Me.LBObjInvalidos.AutoSize = True
        Me.LBObjInvalidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObjInvalidos.ForeColor = System.Drawing.Color.Brown
        Me.LBObjInvalidos.Location = New System.Drawing.Point(300, 515)
        Me.LBObjInvalidos.Name = "LBObjInvalidos"
        Me.LBObjInvalidos.Size = New System.Drawing.Size(92, 13)
        Me.LBObjInvalidos.TabIndex = 9
        Me.LBObjInvalidos.Text = "LBObjInvalidos"
        '
        'LBObjTotal
        '
        Me.LBObjTotal.AutoSize = True
        Me.LBObjTotal.Location = New System.Drawing.Point(120, 515)
        Me.LBObjTotal.Name = "LBObjTotal"
        Me.LBObjTotal.Size = New System.Drawing.Size(60, 13)
        Me.LBObjTotal.TabIndex = 8
        Me.LBObjTotal.Text = "LBObjTotal"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(58, 510)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 7
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(18, 510)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 6
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'LBObjDestino
        '
        Me.LBObjDestino.AutoSize = True
        Me.LBObjDestino.Location = New System.Drawing.Point(18, 284)
        Me.LBObjDestino.Name = "LBObjDestino"
        Me.LBObjDestino.Size = New System.Drawing.Size(91, 13)
        Me.LBObjDestino.TabIndex = 4
        Me.LBObjDestino.Text = "Objectos Destino:"
        '
        'LVObjectos
        '
        Me.LVObjectos.ContextMenuStrip = Me.CMObjectos
        Me.LVObjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVObjectos.FullRowSelect = True
        Me.LVObjectos.HideSelection = False
        Me.LVObjectos.Location = New System.Drawing.Point(18, 300)
        Me.LVObjectos.MultiSelect = False
        Me.LVObjectos.Name = "LVObjectos"
        Me.LVObjectos.ShowItemToolTips = True
        Me.LVObjectos.Size = New System.Drawing.Size(730, 200)
        Me.LVObjectos.SmallImageList = Me.ImageList
        Me.LVObjectos.TabIndex = 5
        Me.LVObjectos.UseCompatibleStateImageBehavior = False
        Me.LVObjectos.View = System.Windows.Forms.View.Details
        '
        'CMObjectos
        '
        Me.CMObjectos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.ExcluirMenuItem})
        Me.CMObjectos.Name = "CMIndManut"
        Me.CMObjectos.Size = New System.Drawing.Size(133, 48)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LVPlanosManutencao
        '
        Me.LVPlanosManutencao.CheckBoxes = True
        Me.LVPlanosManutencao.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPlanosManutencao.FullRowSelect = True
        Me.LVPlanosManutencao.HideSelection = False
        Me.LVPlanosManutencao.Location = New System.Drawing.Point(18, 70)
        Me.LVPlanosManutencao.MultiSelect = False
        Me.LVPlanosManutencao.Name = "LVPlanosManutencao"
        Me.LVPlanosManutencao.ShowItemToolTips = True
        Me.LVPlanosManutencao.Size = New System.Drawing.Size(730, 200)
        Me.LVPlanosManutencao.TabIndex = 2
        Me.LVPlanosManutencao.UseCompatibleStateImageBehavior = False
        Me.LVPlanosManutencao.View = System.Windows.Forms.View.Details
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Objecto.Location = New System.Drawing.Point(18, 32)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(730, 20)
        Me.Objecto.TabIndex = 1
        Me.Objecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBObjecto
        '
        Me.LBObjecto.AutoSize = True
        Me.LBObjecto.Location = New System.Drawing.Point(15, 16)
        Me.LBObjecto.Name = "LBObjecto"
        Me.LBObjecto.Size = New System.Drawing.Size(47, 13)
        Me.LBObjecto.TabIndex = 0
        Me.LBObjecto.Text = "Objecto:"
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.Location = New System.Drawing.Point(695, 562)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 2
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'Repetir
        '
        Me.Repetir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Repetir.Location = New System.Drawing.Point(614, 562)
        Me.Repetir.Name = "Repetir"
        Me.Repetir.Size = New System.Drawing.Size(75, 23)
        Me.Repetir.TabIndex = 1
        Me.Repetir.Text = "Repetir"
        Me.Repetir.UseVisualStyleBackColor = True
        '
        'RepetirPlanManut
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(782, 596)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.Repetir)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RepetirPlanManut"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Repetir Plano Manutenção"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMObjectos.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents Repetir As System.Windows.Forms.Button
    Friend WithEvents Objecto As System.Windows.Forms.Label
    Friend WithEvents LBObjecto As System.Windows.Forms.Label
    Friend WithEvents LVPlanosManutencao As WindowsControl.ListViewMWW
    Friend WithEvents LVObjectos As WindowsControl.ListViewMWW
    Friend WithEvents LBObjDestino As System.Windows.Forms.Label
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents CMObjectos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LBObjInvalidos As System.Windows.Forms.Label
    Friend WithEvents LBObjTotal As System.Windows.Forms.Label
    Friend WithEvents LBFMP As System.Windows.Forms.Label
End Class
