<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoTrfPendentes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoTrfPendentes))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CBNaoOK = New System.Windows.Forms.CheckBox()
        Me.CBNaoRealizado = New System.Windows.Forms.CheckBox()
        Me.LBEstado = New System.Windows.Forms.Label()
        Me.CodPlanManut = New System.Windows.Forms.TextBox()
        Me.LBCodPlanManut = New System.Windows.Forms.Label()
        Me.DscPlanManut = New System.Windows.Forms.TextBox()
        Me.LBDscPlanManut = New System.Windows.Forms.Label()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.TipoTrabalho = New System.Windows.Forms.Button()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
        Me.DscObjecto = New System.Windows.Forms.TextBox()
        Me.LBDscObjecto = New System.Windows.Forms.Label()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(488, 31)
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
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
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
        Me.GB1.Controls.Add(Me.CBNaoOK)
        Me.GB1.Controls.Add(Me.CBNaoRealizado)
        Me.GB1.Controls.Add(Me.LBEstado)
        Me.GB1.Controls.Add(Me.CodPlanManut)
        Me.GB1.Controls.Add(Me.LBCodPlanManut)
        Me.GB1.Controls.Add(Me.DscPlanManut)
        Me.GB1.Controls.Add(Me.LBDscPlanManut)
        Me.GB1.Controls.Add(Me.CodTipoTrabalho)
        Me.GB1.Controls.Add(Me.TipoTrabalho)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Controls.Add(Me.CBListagem)
        Me.GB1.Controls.Add(Me.DscObjecto)
        Me.GB1.Controls.Add(Me.LBDscObjecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(464, 282)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CBNaoOK
        '
        Me.CBNaoOK.AutoSize = True
        Me.CBNaoOK.Location = New System.Drawing.Point(138, 247)
        Me.CBNaoOK.Name = "CBNaoOK"
        Me.CBNaoOK.Size = New System.Drawing.Size(120, 17)
        Me.CBNaoOK.TabIndex = 18
        Me.CBNaoOK.Text = "Realizado - Não OK"
        Me.CBNaoOK.UseVisualStyleBackColor = True
        '
        'CBNaoRealizado
        '
        Me.CBNaoRealizado.AutoSize = True
        Me.CBNaoRealizado.Location = New System.Drawing.Point(138, 227)
        Me.CBNaoRealizado.Name = "CBNaoRealizado"
        Me.CBNaoRealizado.Size = New System.Drawing.Size(96, 17)
        Me.CBNaoRealizado.TabIndex = 17
        Me.CBNaoRealizado.Text = "Não Realizado"
        Me.CBNaoRealizado.UseVisualStyleBackColor = True
        '
        'LBEstado
        '
        Me.LBEstado.AutoSize = True
        Me.LBEstado.Location = New System.Drawing.Point(12, 227)
        Me.LBEstado.Name = "LBEstado"
        Me.LBEstado.Size = New System.Drawing.Size(43, 13)
        Me.LBEstado.TabIndex = 16
        Me.LBEstado.Text = "Estado:"
        '
        'CodPlanManut
        '
        Me.CodPlanManut.Location = New System.Drawing.Point(12, 192)
        Me.CodPlanManut.MaxLength = 12
        Me.CodPlanManut.Name = "CodPlanManut"
        Me.CodPlanManut.Size = New System.Drawing.Size(120, 20)
        Me.CodPlanManut.TabIndex = 13
        '
        'LBCodPlanManut
        '
        Me.LBCodPlanManut.AutoSize = True
        Me.LBCodPlanManut.Location = New System.Drawing.Point(9, 176)
        Me.LBCodPlanManut.Name = "LBCodPlanManut"
        Me.LBCodPlanManut.Size = New System.Drawing.Size(43, 13)
        Me.LBCodPlanManut.TabIndex = 12
        Me.LBCodPlanManut.Text = "Código:"
        '
        'DscPlanManut
        '
        Me.DscPlanManut.Location = New System.Drawing.Point(138, 192)
        Me.DscPlanManut.MaxLength = 75
        Me.DscPlanManut.Name = "DscPlanManut"
        Me.DscPlanManut.Size = New System.Drawing.Size(310, 20)
        Me.DscPlanManut.TabIndex = 15
        '
        'LBDscPlanManut
        '
        Me.LBDscPlanManut.AutoSize = True
        Me.LBDscPlanManut.Location = New System.Drawing.Point(135, 176)
        Me.LBDscPlanManut.Name = "LBDscPlanManut"
        Me.LBDscPlanManut.Size = New System.Drawing.Size(58, 13)
        Me.LBDscPlanManut.TabIndex = 14
        Me.LBDscPlanManut.Text = "Descrição:"
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(138, 152)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(310, 20)
        Me.CodTipoTrabalho.TabIndex = 11
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 150)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(120, 23)
        Me.TipoTrabalho.TabIndex = 10
        Me.TipoTrabalho.Text = "Tipo Trabalho"
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(234, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(138, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 2
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(32, 29)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(100, 23)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(135, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(231, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(344, 34)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(93, 17)
        Me.CBListagem.TabIndex = 5
        Me.CBListagem.Text = "Lista Objectos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'DscObjecto
        '
        Me.DscObjecto.Location = New System.Drawing.Point(12, 112)
        Me.DscObjecto.MaxLength = 50
        Me.DscObjecto.Name = "DscObjecto"
        Me.DscObjecto.Size = New System.Drawing.Size(436, 20)
        Me.DscObjecto.TabIndex = 9
        '
        'LBDscObjecto
        '
        Me.LBDscObjecto.AutoSize = True
        Me.LBDscObjecto.Location = New System.Drawing.Point(9, 96)
        Me.LBDscObjecto.Name = "LBDscObjecto"
        Me.LBDscObjecto.Size = New System.Drawing.Size(98, 13)
        Me.LBDscObjecto.TabIndex = 8
        Me.LBDscObjecto.Text = "Descrição Objecto:"
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(138, 72)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(310, 20)
        Me.CodObjecto.TabIndex = 7
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 70)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(120, 23)
        Me.Objecto.TabIndex = 6
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'ConjuntoTrfPendentes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(488, 329)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoTrfPendentes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Tarefas Pendentes"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents DscObjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscObjecto As System.Windows.Forms.Label
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents CBNaoOK As System.Windows.Forms.CheckBox
    Friend WithEvents CBNaoRealizado As System.Windows.Forms.CheckBox
    Friend WithEvents LBEstado As System.Windows.Forms.Label
    Friend WithEvents CodPlanManut As System.Windows.Forms.TextBox
    Friend WithEvents LBCodPlanManut As System.Windows.Forms.Label
    Friend WithEvents DscPlanManut As System.Windows.Forms.TextBox
    Friend WithEvents LBDscPlanManut As System.Windows.Forms.Label
    Friend WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents TipoTrabalho As System.Windows.Forms.Button
End Class
