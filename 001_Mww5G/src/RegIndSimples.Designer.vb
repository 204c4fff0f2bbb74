Partial Class RegIndSimples
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegIndSimples))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBResultado = New System.Windows.Forms.Label()
        Me.CBResultado = New System.Windows.Forms.ComboBox()
        Me.LBPFim = New System.Windows.Forms.Label()
        Me.PFim = New System.Windows.Forms.Label()
        Me.LBPeriodo = New System.Windows.Forms.Label()
        Me.PInicio = New System.Windows.Forms.Label()
        Me.CBPeriodo = New System.Windows.Forms.ComboBox()
        Me.LBFormula = New System.Windows.Forms.Label()
        Me.FormulaEditor = New System.Windows.Forms.Button()
        Me.Formula = New System.Windows.Forms.Label()
        Me.Ano = New System.Windows.Forms.TextBox()
        Me.LBPInicio = New System.Windows.Forms.Label()
        Me.LBDscIndicador = New System.Windows.Forms.Label()
        Me.DscIndicador = New System.Windows.Forms.TextBox()
        Me.LBCodIndicador = New System.Windows.Forms.Label()
        Me.CodIndicador = New System.Windows.Forms.TextBox()
        Me.LVIndicador = New WindowsControl.ListViewMWW()
        Me.CMIndManut = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.AnalisesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.CalcularMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBListagem = New System.Windows.Forms.GroupBox()
        Me.Analises = New System.Windows.Forms.Button()
        Me.LBPBIndicador = New System.Windows.Forms.Label()
        Me.PBIndicador = New System.Windows.Forms.ProgressBar()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.Calcular = New System.Windows.Forms.Button()
        Me.LBAplica = New System.Windows.Forms.Label()
        Me.CBAplica = New System.Windows.Forms.ComboBox()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BWIndAno = New System.ComponentModel.BackgroundWorker()
        Me.TIndManut = New System.Windows.Forms.Timer(Me.components)
        Me.BWInd12Meses = New System.ComponentModel.BackgroundWorker()
        Me.BWInd5Anos = New System.ComponentModel.BackgroundWorker()
        Me.GB1.SuspendLayout()
        Me.CMIndManut.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBResultado)
        Me.GB1.Controls.Add(Me.CBResultado)
        Me.GB1.Controls.Add(Me.LBPFim)
        Me.GB1.Controls.Add(Me.PFim)
        Me.GB1.Controls.Add(Me.LBPeriodo)
        Me.GB1.Controls.Add(Me.PInicio)
        Me.GB1.Controls.Add(Me.CBPeriodo)
        Me.GB1.Controls.Add(Me.LBFormula)
        Me.GB1.Controls.Add(Me.FormulaEditor)
        Me.GB1.Controls.Add(Me.Formula)
        Me.GB1.Controls.Add(Me.Ano)
        Me.GB1.Controls.Add(Me.LBPInicio)
        Me.GB1.Controls.Add(Me.LBDscIndicador)
        Me.GB1.Controls.Add(Me.DscIndicador)
        Me.GB1.Controls.Add(Me.LBCodIndicador)
        Me.GB1.Controls.Add(Me.CodIndicador)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(920, 170)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBResultado
        '
        Me.LBResultado.AutoSize = True
        Me.LBResultado.Location = New System.Drawing.Point(15, 139)
        Me.LBResultado.Name = "LBResultado"
        Me.LBResultado.Size = New System.Drawing.Size(105, 13)
        Me.LBResultado.TabIndex = 13
        Me.LBResultado.Text = "Resultado Indicador:"
        '
        'CBResultado
        '
        Me.CBResultado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBResultado.FormattingEnabled = True
        Me.CBResultado.Location = New System.Drawing.Point(136, 136)
        Me.CBResultado.Name = "CBResultado"
        Me.CBResultado.Size = New System.Drawing.Size(120, 21)
        Me.CBResultado.TabIndex = 14
        '
        'LBPFim
        '
        Me.LBPFim.AutoSize = True
        Me.LBPFim.Location = New System.Drawing.Point(847, 24)
        Me.LBPFim.Name = "LBPFim"
        Me.LBPFim.Size = New System.Drawing.Size(17, 13)
        Me.LBPFim.TabIndex = 9
        Me.LBPFim.Text = "A:"
        '
        'PFim
        '
        Me.PFim.BackColor = System.Drawing.Color.White
        Me.PFim.Location = New System.Drawing.Point(850, 40)
        Me.PFim.Name = "PFim"
        Me.PFim.Size = New System.Drawing.Size(50, 20)
        Me.PFim.TabIndex = 10
        Me.PFim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPeriodo
        '
        Me.LBPeriodo.AutoSize = True
        Me.LBPeriodo.Location = New System.Drawing.Point(637, 24)
        Me.LBPeriodo.Name = "LBPeriodo"
        Me.LBPeriodo.Size = New System.Drawing.Size(85, 13)
        Me.LBPeriodo.TabIndex = 4
        Me.LBPeriodo.Text = "Período Análise:"
        '
        'PInicio
        '
        Me.PInicio.BackColor = System.Drawing.Color.White
        Me.PInicio.Location = New System.Drawing.Point(760, 136)
        Me.PInicio.Name = "PInicio"
        Me.PInicio.Size = New System.Drawing.Size(50, 20)
        Me.PInicio.TabIndex = 8
        Me.PInicio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBPeriodo
        '
        Me.CBPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPeriodo.FormattingEnabled = True
        Me.CBPeriodo.Location = New System.Drawing.Point(640, 40)
        Me.CBPeriodo.Name = "CBPeriodo"
        Me.CBPeriodo.Size = New System.Drawing.Size(140, 21)
        Me.CBPeriodo.TabIndex = 5
        '
        'LBFormula
        '
        Me.LBFormula.AutoSize = True
        Me.LBFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFormula.ForeColor = System.Drawing.Color.Brown
        Me.LBFormula.Location = New System.Drawing.Point(15, 64)
        Me.LBFormula.Name = "LBFormula"
        Me.LBFormula.Size = New System.Drawing.Size(55, 13)
        Me.LBFormula.TabIndex = 11
        Me.LBFormula.Text = "Fórmula:"
        '
        'FormulaEditor
        '
        Me.FormulaEditor.Location = New System.Drawing.Point(825, 135)
        Me.FormulaEditor.Name = "FormulaEditor"
        Me.FormulaEditor.Size = New System.Drawing.Size(75, 23)
        Me.FormulaEditor.TabIndex = 15
        Me.FormulaEditor.Text = "Fórmula"
        Me.FormulaEditor.UseVisualStyleBackColor = True
        '
        'Formula
        '
        Me.Formula.AutoEllipsis = True
        Me.Formula.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Formula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Formula.Location = New System.Drawing.Point(18, 80)
        Me.Formula.Name = "Formula"
        Me.Formula.Padding = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Formula.Size = New System.Drawing.Size(882, 48)
        Me.Formula.TabIndex = 12
        Me.Formula.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Ano
        '
        Me.Ano.Location = New System.Drawing.Point(790, 40)
        Me.Ano.MaxLength = 4
        Me.Ano.Name = "Ano"
        Me.Ano.Size = New System.Drawing.Size(50, 20)
        Me.Ano.TabIndex = 7
        '
        'LBPInicio
        '
        Me.LBPInicio.AutoSize = True
        Me.LBPInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBPInicio.Location = New System.Drawing.Point(787, 24)
        Me.LBPInicio.Name = "LBPInicio"
        Me.LBPInicio.Size = New System.Drawing.Size(33, 13)
        Me.LBPInicio.TabIndex = 6
        Me.LBPInicio.Text = "Ano:"
        '
        'LBDscIndicador
        '
        Me.LBDscIndicador.AutoSize = True
        Me.LBDscIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscIndicador.ForeColor = System.Drawing.Color.Brown
        Me.LBDscIndicador.Location = New System.Drawing.Point(133, 24)
        Me.LBDscIndicador.Name = "LBDscIndicador"
        Me.LBDscIndicador.Size = New System.Drawing.Size(68, 13)
        Me.LBDscIndicador.TabIndex = 2
        Me.LBDscIndicador.Text = "Descrição:"
        '
        'DscIndicador
        '
        Me.DscIndicador.Location = New System.Drawing.Point(136, 40)
        Me.DscIndicador.MaxLength = 50
        Me.DscIndicador.Name = "DscIndicador"
        Me.DscIndicador.Size = New System.Drawing.Size(480, 20)
        Me.DscIndicador.TabIndex = 3
        '
        'LBCodIndicador
        '
        Me.LBCodIndicador.AutoSize = True
        Me.LBCodIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodIndicador.ForeColor = System.Drawing.Color.Brown
        Me.LBCodIndicador.Location = New System.Drawing.Point(15, 24)
        Me.LBCodIndicador.Name = "LBCodIndicador"
        Me.LBCodIndicador.Size = New System.Drawing.Size(50, 13)
        Me.LBCodIndicador.TabIndex = 0
        Me.LBCodIndicador.Text = "Código:"
        '
        'CodIndicador
        '
        Me.CodIndicador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodIndicador.Location = New System.Drawing.Point(18, 40)
        Me.CodIndicador.MaxLength = 10
        Me.CodIndicador.Name = "CodIndicador"
        Me.CodIndicador.Size = New System.Drawing.Size(100, 20)
        Me.CodIndicador.TabIndex = 1
        '
        'LVIndicador
        '
        Me.LVIndicador.ContextMenuStrip = Me.CMIndManut
        Me.LVIndicador.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVIndicador.FullRowSelect = True
        Me.LVIndicador.HideSelection = False
        Me.LVIndicador.Location = New System.Drawing.Point(18, 32)
        Me.LVIndicador.MultiSelect = False
        Me.LVIndicador.Name = "LVIndicador"
        Me.LVIndicador.ShowItemToolTips = True
        Me.LVIndicador.Size = New System.Drawing.Size(882, 280)
        Me.LVIndicador.TabIndex = 0
        Me.LVIndicador.UseCompatibleStateImageBehavior = False
        '
        'CMIndManut
        '
        Me.CMIndManut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.AnalisesMenuItem, Me.Sep2MenuItem, Me.CalcularMenuItem, Me.Sep3MenuItem, Me.ImprimirMenuItem})
        Me.CMIndManut.Name = "CMIndManut"
        Me.CMIndManut.Size = New System.Drawing.Size(162, 132)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirMenuItem.Text = "Incluir"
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
        'AnalisesMenuItem
        '
        Me.AnalisesMenuItem.Image = CType(resources.GetObject("AnalisesMenuItem.Image"), System.Drawing.Image)
        Me.AnalisesMenuItem.Name = "AnalisesMenuItem"
        Me.AnalisesMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AnalisesMenuItem.Text = "Análises"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'CalcularMenuItem
        '
        Me.CalcularMenuItem.Image = CType(resources.GetObject("CalcularMenuItem.Image"), System.Drawing.Image)
        Me.CalcularMenuItem.Name = "CalcularMenuItem"
        Me.CalcularMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.CalcularMenuItem.Text = "Calcular"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.Analises)
        Me.GBListagem.Controls.Add(Me.LBPBIndicador)
        Me.GBListagem.Controls.Add(Me.PBIndicador)
        Me.GBListagem.Controls.Add(Me.Imprimir)
        Me.GBListagem.Controls.Add(Me.Calcular)
        Me.GBListagem.Controls.Add(Me.LBAplica)
        Me.GBListagem.Controls.Add(Me.CBAplica)
        Me.GBListagem.Controls.Add(Me.Excluir)
        Me.GBListagem.Controls.Add(Me.Incluir)
        Me.GBListagem.Controls.Add(Me.LVIndicador)
        Me.GBListagem.Location = New System.Drawing.Point(10, 190)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(920, 370)
        Me.GBListagem.TabIndex = 1
        Me.GBListagem.TabStop = False
        '
        'Analises
        '
        Me.Analises.Image = CType(resources.GetObject("Analises.Image"), System.Drawing.Image)
        Me.Analises.Location = New System.Drawing.Point(262, 334)
        Me.Analises.Name = "Analises"
        Me.Analises.Size = New System.Drawing.Size(27, 23)
        Me.Analises.TabIndex = 5
        Me.Analises.UseVisualStyleBackColor = True
        '
        'LBPBIndicador
        '
        Me.LBPBIndicador.AutoSize = True
        Me.LBPBIndicador.Location = New System.Drawing.Point(660, 340)
        Me.LBPBIndicador.Name = "LBPBIndicador"
        Me.LBPBIndicador.Size = New System.Drawing.Size(36, 13)
        Me.LBPBIndicador.TabIndex = 7
        Me.LBPBIndicador.Text = "... / ..."
        '
        'PBIndicador
        '
        Me.PBIndicador.Location = New System.Drawing.Point(298, 334)
        Me.PBIndicador.Name = "PBIndicador"
        Me.PBIndicador.Size = New System.Drawing.Size(340, 23)
        Me.PBIndicador.TabIndex = 6
        '
        'Imprimir
        '
        Me.Imprimir.Location = New System.Drawing.Point(825, 334)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 9
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Calcular
        '
        Me.Calcular.Location = New System.Drawing.Point(740, 334)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(75, 23)
        Me.Calcular.TabIndex = 8
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'LBAplica
        '
        Me.LBAplica.AutoSize = True
        Me.LBAplica.Location = New System.Drawing.Point(15, 318)
        Me.LBAplica.Name = "LBAplica"
        Me.LBAplica.Size = New System.Drawing.Size(53, 13)
        Me.LBAplica.TabIndex = 1
        Me.LBAplica.Text = "Aplica-se:"
        '
        'CBAplica
        '
        Me.CBAplica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBAplica.FormattingEnabled = True
        Me.CBAplica.Location = New System.Drawing.Point(18, 334)
        Me.CBAplica.Name = "CBAplica"
        Me.CBAplica.Size = New System.Drawing.Size(160, 21)
        Me.CBAplica.TabIndex = 2
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(229, 334)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 4
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(196, 334)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 3
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(855, 566)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 4
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(774, 566)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 3
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(693, 566)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 2
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'BWIndAno
        '
        Me.BWIndAno.WorkerReportsProgress = True
        Me.BWIndAno.WorkerSupportsCancellation = True
        '
        'TIndManut
        '
        Me.TIndManut.Enabled = True
        Me.TIndManut.Interval = 1200
        '
        'BWInd12Meses
        '
        Me.BWInd12Meses.WorkerReportsProgress = True
        Me.BWInd12Meses.WorkerSupportsCancellation = True
        '
        'BWInd5Anos
        '
        Me.BWInd5Anos.WorkerReportsProgress = True
        Me.BWInd5Anos.WorkerSupportsCancellation = True
        '
        'RegIndSimples
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(944, 598)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegIndSimples"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Indicador Simples"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMIndManut.ResumeLayout(False)
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


    'WARNING: the following variable declaration is needed by the Windows Form Designer.
    'It can be modified using the Windows Form Designer.   
    'Do not modify it using the code editor.
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Ano As System.Windows.Forms.TextBox
    Friend WithEvents LBPInicio As System.Windows.Forms.Label
    Friend WithEvents LBDscIndicador As System.Windows.Forms.Label
    Friend WithEvents DscIndicador As System.Windows.Forms.TextBox
    Friend WithEvents LBCodIndicador As System.Windows.Forms.Label
    Friend WithEvents CodIndicador As System.Windows.Forms.TextBox
    Friend WithEvents Formula As System.Windows.Forms.Label
    Friend WithEvents FormulaEditor As System.Windows.Forms.Button
    Friend WithEvents LBFormula As System.Windows.Forms.Label
    Friend WithEvents LVIndicador As WindowsControl.ListViewMWW
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents LBAplica As System.Windows.Forms.Label
End Class
