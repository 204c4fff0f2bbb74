<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoInventario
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoInventario))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBCodInventario = New System.Windows.Forms.Label()
        Me.GBEstado = New System.Windows.Forms.GroupBox()
        Me.NConsolidado = New System.Windows.Forms.CheckBox()
        Me.Consolidado = New System.Windows.Forms.CheckBox()
        Me.LBDscInventario = New System.Windows.Forms.Label()
        Me.DscInventario = New System.Windows.Forms.TextBox()
        Me.CodInventario = New System.Windows.Forms.TextBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(458, 31)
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
        Me.GB1.Controls.Add(Me.LBCodInventario)
        Me.GB1.Controls.Add(Me.GBEstado)
        Me.GB1.Controls.Add(Me.LBDscInventario)
        Me.GB1.Controls.Add(Me.DscInventario)
        Me.GB1.Controls.Add(Me.CodInventario)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(434, 184)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'LBCodInventario
        '
        Me.LBCodInventario.AutoSize = True
        Me.LBCodInventario.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBCodInventario.Location = New System.Drawing.Point(9, 56)
        Me.LBCodInventario.Name = "LBCodInventario"
        Me.LBCodInventario.Size = New System.Drawing.Size(43, 13)
        Me.LBCodInventario.TabIndex = 5
        Me.LBCodInventario.Text = "Código:"
        '
        'GBEstado
        '
        Me.GBEstado.Controls.Add(Me.NConsolidado)
        Me.GBEstado.Controls.Add(Me.Consolidado)
        Me.GBEstado.Location = New System.Drawing.Point(12, 110)
        Me.GBEstado.Name = "GBEstado"
        Me.GBEstado.Size = New System.Drawing.Size(406, 60)
        Me.GBEstado.TabIndex = 9
        Me.GBEstado.TabStop = False
        Me.GBEstado.Text = "Estado Inventário"
        '
        'NConsolidado
        '
        Me.NConsolidado.AutoSize = True
        Me.NConsolidado.Location = New System.Drawing.Point(220, 30)
        Me.NConsolidado.Name = "NConsolidado"
        Me.NConsolidado.Size = New System.Drawing.Size(94, 17)
        Me.NConsolidado.TabIndex = 1
        Me.NConsolidado.Text = "Por Consolidar"
        Me.NConsolidado.UseVisualStyleBackColor = True
        '
        'Consolidado
        '
        Me.Consolidado.AutoSize = True
        Me.Consolidado.Location = New System.Drawing.Point(32, 30)
        Me.Consolidado.Name = "Consolidado"
        Me.Consolidado.Size = New System.Drawing.Size(84, 17)
        Me.Consolidado.TabIndex = 0
        Me.Consolidado.Text = "Consolidado"
        Me.Consolidado.UseVisualStyleBackColor = True
        '
        'LBDscInventario
        '
        Me.LBDscInventario.AutoSize = True
        Me.LBDscInventario.Location = New System.Drawing.Point(115, 56)
        Me.LBDscInventario.Name = "LBDscInventario"
        Me.LBDscInventario.Size = New System.Drawing.Size(58, 13)
        Me.LBDscInventario.TabIndex = 7
        Me.LBDscInventario.Text = "Descrição:"
        '
        'DscInventario
        '
        Me.DscInventario.Location = New System.Drawing.Point(118, 72)
        Me.DscInventario.MaxLength = 200
        Me.DscInventario.Name = "DscInventario"
        Me.DscInventario.Size = New System.Drawing.Size(300, 20)
        Me.DscInventario.TabIndex = 8
        '
        'CodInventario
        '
        Me.CodInventario.Location = New System.Drawing.Point(12, 72)
        Me.CodInventario.MaxLength = 15
        Me.CodInventario.Name = "CodInventario"
        Me.CodInventario.Size = New System.Drawing.Size(100, 20)
        Me.CodInventario.TabIndex = 6
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(228, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(118, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 2
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(12, 29)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(100, 23)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data Inventário:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(115, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(225, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'ConjuntoInventario
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(458, 232)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoInventario"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Inventários"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBEstado.ResumeLayout(False)
        Me.GBEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents CodInventario As System.Windows.Forms.TextBox
    Friend WithEvents LBDscInventario As System.Windows.Forms.Label
    Friend WithEvents DscInventario As System.Windows.Forms.TextBox
    Friend WithEvents GBEstado As System.Windows.Forms.GroupBox
    Friend WithEvents LBCodInventario As System.Windows.Forms.Label
    Friend WithEvents NConsolidado As System.Windows.Forms.CheckBox
    Friend WithEvents Consolidado As System.Windows.Forms.CheckBox
End Class
