<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ResGestEnergia
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResGestEnergia))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBCodAnálise = New System.Windows.Forms.Label()
        Me.CodAnálise = New System.Windows.Forms.Label()
        Me.LBAno = New System.Windows.Forms.Label()
        Me.LBDscAnálise = New System.Windows.Forms.Label()
        Me.LBFC = New System.Windows.Forms.Label()
        Me.FC = New System.Windows.Forms.Label()
        Me.Ano = New System.Windows.Forms.Label()
        Me.DscAnálise = New System.Windows.Forms.Label()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBConsumos = New System.Windows.Forms.TabPage()
        Me.GBConsumos = New System.Windows.Forms.GroupBox()
        Me.LVConsumos = New System.Windows.Forms.ListView()
        Me.TBKgep = New System.Windows.Forms.TabPage()
        Me.GBKgep = New System.Windows.Forms.GroupBox()
        Me.LVKgep = New System.Windows.Forms.ListView()
        Me.TBCustos = New System.Windows.Forms.TabPage()
        Me.GBCustos = New System.Windows.Forms.GroupBox()
        Me.LVCustos = New System.Windows.Forms.ListView()
        Me.TBIEE = New System.Windows.Forms.TabPage()
        Me.GBIEE = New System.Windows.Forms.GroupBox()
        Me.LVIEE = New System.Windows.Forms.ListView()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.TB1.SuspendLayout()
        Me.TBConsumos.SuspendLayout()
        Me.GBConsumos.SuspendLayout()
        Me.TBKgep.SuspendLayout()
        Me.GBKgep.SuspendLayout()
        Me.TBCustos.SuspendLayout()
        Me.GBCustos.SuspendLayout()
        Me.TBIEE.SuspendLayout()
        Me.GBIEE.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBCodAnálise)
        Me.GB1.Controls.Add(Me.CodAnálise)
        Me.GB1.Controls.Add(Me.LBAno)
        Me.GB1.Controls.Add(Me.LBDscAnálise)
        Me.GB1.Controls.Add(Me.LBFC)
        Me.GB1.Controls.Add(Me.FC)
        Me.GB1.Controls.Add(Me.Ano)
        Me.GB1.Controls.Add(Me.DscAnálise)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(930, 80)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBCodAnálise
        '
        Me.LBCodAnálise.AutoSize = True
        Me.LBCodAnálise.Location = New System.Drawing.Point(15, 24)
        Me.LBCodAnálise.Name = "LBCodAnálise"
        Me.LBCodAnálise.Size = New System.Drawing.Size(43, 13)
        Me.LBCodAnálise.TabIndex = 0
        Me.LBCodAnálise.Text = "Código:"
        '
        'CodAnálise
        '
        Me.CodAnálise.BackColor = System.Drawing.Color.White
        Me.CodAnálise.Location = New System.Drawing.Point(18, 40)
        Me.CodAnálise.Name = "CodAnálise"
        Me.CodAnálise.Size = New System.Drawing.Size(100, 20)
        Me.CodAnálise.TabIndex = 1
        Me.CodAnálise.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBAno
        '
        Me.LBAno.AutoSize = True
        Me.LBAno.Location = New System.Drawing.Point(733, 24)
        Me.LBAno.Name = "LBAno"
        Me.LBAno.Size = New System.Drawing.Size(29, 13)
        Me.LBAno.TabIndex = 4
        Me.LBAno.Text = "Ano:"
        '
        'LBDscAnálise
        '
        Me.LBDscAnálise.AutoSize = True
        Me.LBDscAnálise.Location = New System.Drawing.Point(133, 24)
        Me.LBDscAnálise.Name = "LBDscAnálise"
        Me.LBDscAnálise.Size = New System.Drawing.Size(58, 13)
        Me.LBDscAnálise.TabIndex = 2
        Me.LBDscAnálise.Text = "Descrição:"
        '
        'LBFC
        '
        Me.LBFC.AutoSize = True
        Me.LBFC.Location = New System.Drawing.Point(811, 24)
        Me.LBFC.Name = "LBFC"
        Me.LBFC.Size = New System.Drawing.Size(94, 13)
        Me.LBFC.TabIndex = 6
        Me.LBFC.Text = "Factor Conversão:"
        '
        'FC
        '
        Me.FC.BackColor = System.Drawing.Color.White
        Me.FC.Location = New System.Drawing.Point(814, 40)
        Me.FC.Name = "FC"
        Me.FC.Size = New System.Drawing.Size(80, 20)
        Me.FC.TabIndex = 7
        Me.FC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ano
        '
        Me.Ano.BackColor = System.Drawing.Color.White
        Me.Ano.Location = New System.Drawing.Point(736, 40)
        Me.Ano.Name = "Ano"
        Me.Ano.Size = New System.Drawing.Size(50, 20)
        Me.Ano.TabIndex = 5
        Me.Ano.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DscAnálise
        '
        Me.DscAnálise.AutoEllipsis = True
        Me.DscAnálise.BackColor = System.Drawing.Color.White
        Me.DscAnálise.Location = New System.Drawing.Point(136, 40)
        Me.DscAnálise.Name = "DscAnálise"
        Me.DscAnálise.Size = New System.Drawing.Size(570, 20)
        Me.DscAnálise.TabIndex = 3
        Me.DscAnálise.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBConsumos)
        Me.TB1.Controls.Add(Me.TBKgep)
        Me.TB1.Controls.Add(Me.TBCustos)
        Me.TB1.Controls.Add(Me.TBIEE)
        Me.TB1.Location = New System.Drawing.Point(10, 112)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(930, 300)
        Me.TB1.TabIndex = 1
        '
        'TBConsumos
        '
        Me.TBConsumos.Controls.Add(Me.GBConsumos)
        Me.TBConsumos.Location = New System.Drawing.Point(4, 22)
        Me.TBConsumos.Name = "TBConsumos"
        Me.TBConsumos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBConsumos.Size = New System.Drawing.Size(922, 274)
        Me.TBConsumos.TabIndex = 0
        Me.TBConsumos.Text = "Consumos"
        Me.TBConsumos.UseVisualStyleBackColor = True
        '
        'GBConsumos
        '
        Me.GBConsumos.Controls.Add(Me.LVConsumos)
        Me.GBConsumos.Location = New System.Drawing.Point(12, 12)
        Me.GBConsumos.Name = "GBConsumos"
        Me.GBConsumos.Size = New System.Drawing.Size(895, 250)
        Me.GBConsumos.TabIndex = 0
        Me.GBConsumos.TabStop = False
        '
        'LVConsumos
        '
        Me.LVConsumos.FullRowSelect = True
        Me.LVConsumos.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVConsumos.HideSelection = False
        Me.LVConsumos.Location = New System.Drawing.Point(18, 32)
        Me.LVConsumos.MultiSelect = False
        Me.LVConsumos.Name = "LVConsumos"
        Me.LVConsumos.ShowItemToolTips = True
        Me.LVConsumos.Size = New System.Drawing.Size(860, 200)
        Me.LVConsumos.TabIndex = 0
        Me.LVConsumos.UseCompatibleStateImageBehavior = False
        Me.LVConsumos.View = System.Windows.Forms.View.Details
        '
        'TBKgep
        '
        Me.TBKgep.Controls.Add(Me.GBKgep)
        Me.TBKgep.Location = New System.Drawing.Point(4, 22)
        Me.TBKgep.Name = "TBKgep"
        Me.TBKgep.Size = New System.Drawing.Size(922, 274)
        Me.TBKgep.TabIndex = 2
        Me.TBKgep.Text = "Consumos (Kgep)"
        Me.TBKgep.UseVisualStyleBackColor = True
        '
        'GBKgep
        '
        Me.GBKgep.Controls.Add(Me.LVKgep)
        Me.GBKgep.Location = New System.Drawing.Point(12, 12)
        Me.GBKgep.Name = "GBKgep"
        Me.GBKgep.Size = New System.Drawing.Size(895, 250)
        Me.GBKgep.TabIndex = 0
        Me.GBKgep.TabStop = False
        '
        'LVKgep
        '
        Me.LVKgep.FullRowSelect = True
        Me.LVKgep.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVKgep.HideSelection = False
        Me.LVKgep.Location = New System.Drawing.Point(18, 32)
        Me.LVKgep.MultiSelect = False
        Me.LVKgep.Name = "LVKgep"
        Me.LVKgep.ShowItemToolTips = True
        Me.LVKgep.Size = New System.Drawing.Size(860, 200)
        Me.LVKgep.TabIndex = 0
        Me.LVKgep.UseCompatibleStateImageBehavior = False
        Me.LVKgep.View = System.Windows.Forms.View.Details
        '
        'TBCustos
        '
        Me.TBCustos.Controls.Add(Me.GBCustos)
        Me.TBCustos.Location = New System.Drawing.Point(4, 22)
        Me.TBCustos.Name = "TBCustos"
        Me.TBCustos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCustos.Size = New System.Drawing.Size(922, 274)
        Me.TBCustos.TabIndex = 1
        Me.TBCustos.Text = "Custos"
        Me.TBCustos.UseVisualStyleBackColor = True
        '
        'GBCustos
        '
        Me.GBCustos.Controls.Add(Me.LVCustos)
        Me.GBCustos.Location = New System.Drawing.Point(12, 12)
        Me.GBCustos.Name = "GBCustos"
        Me.GBCustos.Size = New System.Drawing.Size(895, 250)
        Me.GBCustos.TabIndex = 0
        Me.GBCustos.TabStop = False
        '
        'LVCustos
        '
        Me.LVCustos.FullRowSelect = True
        Me.LVCustos.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVCustos.HideSelection = False
        Me.LVCustos.Location = New System.Drawing.Point(18, 32)
        Me.LVCustos.MultiSelect = False
        Me.LVCustos.Name = "LVCustos"
        Me.LVCustos.ShowItemToolTips = True
        Me.LVCustos.Size = New System.Drawing.Size(860, 200)
        Me.LVCustos.TabIndex = 0
        Me.LVCustos.UseCompatibleStateImageBehavior = False
        Me.LVCustos.View = System.Windows.Forms.View.Details
        '
        'TBIEE
        '
        Me.TBIEE.Controls.Add(Me.GBIEE)
        Me.TBIEE.Location = New System.Drawing.Point(4, 22)
        Me.TBIEE.Name = "TBIEE"
        Me.TBIEE.Size = New System.Drawing.Size(922, 274)
        Me.TBIEE.TabIndex = 3
        Me.TBIEE.Text = "Índices Eficiência Energética"
        Me.TBIEE.UseVisualStyleBackColor = True
        '
        'GBIEE
        '
        Me.GBIEE.Controls.Add(Me.LVIEE)
        Me.GBIEE.Location = New System.Drawing.Point(12, 12)
        Me.GBIEE.Name = "GBIEE"
        Me.GBIEE.Size = New System.Drawing.Size(895, 250)
        Me.GBIEE.TabIndex = 0
        Me.GBIEE.TabStop = False
        '
        'LVIEE
        '
        Me.LVIEE.FullRowSelect = True
        Me.LVIEE.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVIEE.HideSelection = False
        Me.LVIEE.Location = New System.Drawing.Point(18, 32)
        Me.LVIEE.MultiSelect = False
        Me.LVIEE.Name = "LVIEE"
        Me.LVIEE.ShowItemToolTips = True
        Me.LVIEE.Size = New System.Drawing.Size(860, 200)
        Me.LVIEE.TabIndex = 0
        Me.LVIEE.UseCompatibleStateImageBehavior = False
        Me.LVIEE.View = System.Windows.Forms.View.Details
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 418)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 418)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 418)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 418)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 418)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Location = New System.Drawing.Point(865, 418)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 8
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'Imprimir
        '
        Me.Imprimir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Imprimir.Location = New System.Drawing.Point(784, 418)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 7
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'ResGestEnergia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(952, 450)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.Imprimir)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ResGestEnergia"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resultado Análise Energética"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.TB1.ResumeLayout(False)
        Me.TBConsumos.ResumeLayout(False)
        Me.GBConsumos.ResumeLayout(False)
        Me.TBKgep.ResumeLayout(False)
        Me.GBKgep.ResumeLayout(False)
        Me.TBCustos.ResumeLayout(False)
        Me.GBCustos.ResumeLayout(False)
        Me.TBIEE.ResumeLayout(False)
        Me.GBIEE.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBConsumos As System.Windows.Forms.TabPage
    Friend WithEvents TBCustos As System.Windows.Forms.TabPage
    Friend WithEvents TBKgep As System.Windows.Forms.TabPage
    Friend WithEvents GBConsumos As System.Windows.Forms.GroupBox
    Friend WithEvents LVConsumos As System.Windows.Forms.ListView
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents GBKgep As System.Windows.Forms.GroupBox
    Friend WithEvents LVKgep As System.Windows.Forms.ListView
    Friend WithEvents GBCustos As System.Windows.Forms.GroupBox
    Friend WithEvents LVCustos As System.Windows.Forms.ListView
    Friend WithEvents Ano As System.Windows.Forms.Label
    Friend WithEvents DscAnálise As System.Windows.Forms.Label
    Friend WithEvents LBFC As System.Windows.Forms.Label
    Friend WithEvents FC As System.Windows.Forms.Label
    Friend WithEvents LBAno As System.Windows.Forms.Label
    Friend WithEvents LBDscAnálise As System.Windows.Forms.Label
    Friend WithEvents CodAnálise As System.Windows.Forms.Label
    Friend WithEvents LBCodAnálise As System.Windows.Forms.Label
    Friend WithEvents TBIEE As TabPage
    Friend WithEvents GBIEE As GroupBox
    Friend WithEvents LVIEE As ListView
End Class
