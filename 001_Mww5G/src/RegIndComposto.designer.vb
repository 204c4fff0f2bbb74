Partial Class RegIndComposto
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento abaixo é necessário para o Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBResultado = New System.Windows.Forms.Label()
        Me.CBPeriodo = New System.Windows.Forms.ComboBox()
        Me.CBResultado = New System.Windows.Forms.ComboBox()
        Me.LBPFim = New System.Windows.Forms.Label()
        Me.PFim = New System.Windows.Forms.Label()
        Me.LBPeriodo = New System.Windows.Forms.Label()
        Me.PInicio = New System.Windows.Forms.Label()
        Me.LBFormula = New System.Windows.Forms.Label()
        Me.FormulaEditor = New System.Windows.Forms.Button()
        Me.Formula = New System.Windows.Forms.Label()
        Me.Ano = New System.Windows.Forms.TextBox()
        Me.LBPInicio = New System.Windows.Forms.Label()
        Me.LBDscIndicador = New System.Windows.Forms.Label()
        Me.DscIndicador = New System.Windows.Forms.TextBox()
        Me.LBCodIndicador = New System.Windows.Forms.Label()
        Me.CodIndicador = New System.Windows.Forms.TextBox()
        Me.GBResultado = New System.Windows.Forms.GroupBox()
        Me.LBMedia = New System.Windows.Forms.Label()
        Me.LBTotal = New System.Windows.Forms.Label()
        Me.LBDez = New System.Windows.Forms.Label()
        Me.LBNov = New System.Windows.Forms.Label()
        Me.LBOut = New System.Windows.Forms.Label()
        Me.LBSet = New System.Windows.Forms.Label()
        Me.LBAgo = New System.Windows.Forms.Label()
        Me.LBJul = New System.Windows.Forms.Label()
        Me.LBJun = New System.Windows.Forms.Label()
        Me.LBMai = New System.Windows.Forms.Label()
        Me.LBAbr = New System.Windows.Forms.Label()
        Me.LBMar = New System.Windows.Forms.Label()
        Me.LBFev = New System.Windows.Forms.Label()
        Me.LBJan = New System.Windows.Forms.Label()
        Me.Media = New System.Windows.Forms.Label()
        Me.Total = New System.Windows.Forms.Label()
        Me.Dezembro = New System.Windows.Forms.Label()
        Me.Novembro = New System.Windows.Forms.Label()
        Me.Outubro = New System.Windows.Forms.Label()
        Me.Setembro = New System.Windows.Forms.Label()
        Me.Agosto = New System.Windows.Forms.Label()
        Me.Julho = New System.Windows.Forms.Label()
        Me.Junho = New System.Windows.Forms.Label()
        Me.Maio = New System.Windows.Forms.Label()
        Me.Abril = New System.Windows.Forms.Label()
        Me.Março = New System.Windows.Forms.Label()
        Me.Fevereiro = New System.Windows.Forms.Label()
        Me.Janeiro = New System.Windows.Forms.Label()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.Calcular = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.GBResultado.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBResultado)
        Me.GB1.Controls.Add(Me.CBPeriodo)
        Me.GB1.Controls.Add(Me.CBResultado)
        Me.GB1.Controls.Add(Me.LBPFim)
        Me.GB1.Controls.Add(Me.PFim)
        Me.GB1.Controls.Add(Me.LBPeriodo)
        Me.GB1.Controls.Add(Me.PInicio)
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
        Me.GB1.Size = New System.Drawing.Size(840, 170)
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
        'CBPeriodo
        '
        Me.CBPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPeriodo.FormattingEnabled = True
        Me.CBPeriodo.Location = New System.Drawing.Point(560, 40)
        Me.CBPeriodo.Name = "CBPeriodo"
        Me.CBPeriodo.Size = New System.Drawing.Size(140, 21)
        Me.CBPeriodo.TabIndex = 5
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
        Me.LBPFim.Location = New System.Drawing.Point(767, 24)
        Me.LBPFim.Name = "LBPFim"
        Me.LBPFim.Size = New System.Drawing.Size(17, 13)
        Me.LBPFim.TabIndex = 9
        Me.LBPFim.Text = "A:"
        '
        'PFim
        '
        Me.PFim.BackColor = System.Drawing.Color.White
        Me.PFim.Location = New System.Drawing.Point(770, 40)
        Me.PFim.Name = "PFim"
        Me.PFim.Size = New System.Drawing.Size(50, 20)
        Me.PFim.TabIndex = 10
        Me.PFim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPeriodo
        '
        Me.LBPeriodo.AutoSize = True
        Me.LBPeriodo.Location = New System.Drawing.Point(557, 24)
        Me.LBPeriodo.Name = "LBPeriodo"
        Me.LBPeriodo.Size = New System.Drawing.Size(85, 13)
        Me.LBPeriodo.TabIndex = 4
        Me.LBPeriodo.Text = "Período Análise:"
        '
        'PInicio
        '
        Me.PInicio.BackColor = System.Drawing.Color.White
        Me.PInicio.Location = New System.Drawing.Point(680, 136)
        Me.PInicio.Name = "PInicio"
        Me.PInicio.Size = New System.Drawing.Size(50, 20)
        Me.PInicio.TabIndex = 8
        Me.PInicio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.FormulaEditor.Location = New System.Drawing.Point(745, 135)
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
        Me.Formula.Size = New System.Drawing.Size(802, 48)
        Me.Formula.TabIndex = 12
        Me.Formula.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Ano
        '
        Me.Ano.Location = New System.Drawing.Point(710, 40)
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
        Me.LBPInicio.Location = New System.Drawing.Point(707, 24)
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
        Me.DscIndicador.Size = New System.Drawing.Size(400, 20)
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
        'GBResultado
        '
        Me.GBResultado.Controls.Add(Me.LBMedia)
        Me.GBResultado.Controls.Add(Me.LBTotal)
        Me.GBResultado.Controls.Add(Me.LBDez)
        Me.GBResultado.Controls.Add(Me.LBNov)
        Me.GBResultado.Controls.Add(Me.LBOut)
        Me.GBResultado.Controls.Add(Me.LBSet)
        Me.GBResultado.Controls.Add(Me.LBAgo)
        Me.GBResultado.Controls.Add(Me.LBJul)
        Me.GBResultado.Controls.Add(Me.LBJun)
        Me.GBResultado.Controls.Add(Me.LBMai)
        Me.GBResultado.Controls.Add(Me.LBAbr)
        Me.GBResultado.Controls.Add(Me.LBMar)
        Me.GBResultado.Controls.Add(Me.LBFev)
        Me.GBResultado.Controls.Add(Me.LBJan)
        Me.GBResultado.Controls.Add(Me.Media)
        Me.GBResultado.Controls.Add(Me.Total)
        Me.GBResultado.Controls.Add(Me.Dezembro)
        Me.GBResultado.Controls.Add(Me.Novembro)
        Me.GBResultado.Controls.Add(Me.Outubro)
        Me.GBResultado.Controls.Add(Me.Setembro)
        Me.GBResultado.Controls.Add(Me.Agosto)
        Me.GBResultado.Controls.Add(Me.Julho)
        Me.GBResultado.Controls.Add(Me.Junho)
        Me.GBResultado.Controls.Add(Me.Maio)
        Me.GBResultado.Controls.Add(Me.Abril)
        Me.GBResultado.Controls.Add(Me.Março)
        Me.GBResultado.Controls.Add(Me.Fevereiro)
        Me.GBResultado.Controls.Add(Me.Janeiro)
        Me.GBResultado.Controls.Add(Me.Imprimir)
        Me.GBResultado.Controls.Add(Me.Calcular)
        Me.GBResultado.Location = New System.Drawing.Point(10, 190)
        Me.GBResultado.Name = "GBResultado"
        Me.GBResultado.Size = New System.Drawing.Size(840, 120)
        Me.GBResultado.TabIndex = 1
        Me.GBResultado.TabStop = False
        Me.GBResultado.Text = "Resultado"
        '
        'LBMedia
        '
        Me.LBMedia.AutoSize = True
        Me.LBMedia.Location = New System.Drawing.Point(727, 24)
        Me.LBMedia.Name = "LBMedia"
        Me.LBMedia.Size = New System.Drawing.Size(39, 13)
        Me.LBMedia.TabIndex = 14
        Me.LBMedia.Text = "Média:"
        '
        'LBTotal
        '
        Me.LBTotal.AutoSize = True
        Me.LBTotal.Location = New System.Drawing.Point(623, 24)
        Me.LBTotal.Name = "LBTotal"
        Me.LBTotal.Size = New System.Drawing.Size(34, 13)
        Me.LBTotal.TabIndex = 12
        Me.LBTotal.Text = "Total:"
        '
        'LBDez
        '
        Me.LBDez.AutoSize = True
        Me.LBDez.Location = New System.Drawing.Point(485, 64)
        Me.LBDez.Name = "LBDez"
        Me.LBDez.Size = New System.Drawing.Size(29, 13)
        Me.LBDez.TabIndex = 26
        Me.LBDez.Text = "Dez:"
        '
        'LBNov
        '
        Me.LBNov.AutoSize = True
        Me.LBNov.Location = New System.Drawing.Point(391, 64)
        Me.LBNov.Name = "LBNov"
        Me.LBNov.Size = New System.Drawing.Size(30, 13)
        Me.LBNov.TabIndex = 24
        Me.LBNov.Text = "Nov:"
        '
        'LBOut
        '
        Me.LBOut.AutoSize = True
        Me.LBOut.Location = New System.Drawing.Point(297, 64)
        Me.LBOut.Name = "LBOut"
        Me.LBOut.Size = New System.Drawing.Size(27, 13)
        Me.LBOut.TabIndex = 22
        Me.LBOut.Text = "Out:"
        '
        'LBSet
        '
        Me.LBSet.AutoSize = True
        Me.LBSet.Location = New System.Drawing.Point(200, 64)
        Me.LBSet.Name = "LBSet"
        Me.LBSet.Size = New System.Drawing.Size(26, 13)
        Me.LBSet.TabIndex = 20
        Me.LBSet.Text = "Set:"
        '
        'LBAgo
        '
        Me.LBAgo.AutoSize = True
        Me.LBAgo.Location = New System.Drawing.Point(109, 64)
        Me.LBAgo.Name = "LBAgo"
        Me.LBAgo.Size = New System.Drawing.Size(29, 13)
        Me.LBAgo.TabIndex = 18
        Me.LBAgo.Text = "Ago:"
        '
        'LBJul
        '
        Me.LBJul.AutoSize = True
        Me.LBJul.Location = New System.Drawing.Point(15, 64)
        Me.LBJul.Name = "LBJul"
        Me.LBJul.Size = New System.Drawing.Size(23, 13)
        Me.LBJul.TabIndex = 16
        Me.LBJul.Text = "Jul:"
        '
        'LBJun
        '
        Me.LBJun.AutoSize = True
        Me.LBJun.Location = New System.Drawing.Point(485, 24)
        Me.LBJun.Name = "LBJun"
        Me.LBJun.Size = New System.Drawing.Size(27, 13)
        Me.LBJun.TabIndex = 10
        Me.LBJun.Text = "Jun:"
        '
        'LBMai
        '
        Me.LBMai.AutoSize = True
        Me.LBMai.Location = New System.Drawing.Point(391, 24)
        Me.LBMai.Name = "LBMai"
        Me.LBMai.Size = New System.Drawing.Size(27, 13)
        Me.LBMai.TabIndex = 8
        Me.LBMai.Text = "Mai:"
        '
        'LBAbr
        '
        Me.LBAbr.AutoSize = True
        Me.LBAbr.Location = New System.Drawing.Point(297, 24)
        Me.LBAbr.Name = "LBAbr"
        Me.LBAbr.Size = New System.Drawing.Size(26, 13)
        Me.LBAbr.TabIndex = 6
        Me.LBAbr.Text = "Abr:"
        '
        'LBMar
        '
        Me.LBMar.AutoSize = True
        Me.LBMar.Location = New System.Drawing.Point(200, 24)
        Me.LBMar.Name = "LBMar"
        Me.LBMar.Size = New System.Drawing.Size(28, 13)
        Me.LBMar.TabIndex = 4
        Me.LBMar.Text = "Mar:"
        '
        'LBFev
        '
        Me.LBFev.AutoSize = True
        Me.LBFev.Location = New System.Drawing.Point(109, 24)
        Me.LBFev.Name = "LBFev"
        Me.LBFev.Size = New System.Drawing.Size(28, 13)
        Me.LBFev.TabIndex = 2
        Me.LBFev.Text = "Fev:"
        '
        'LBJan
        '
        Me.LBJan.AutoSize = True
        Me.LBJan.Location = New System.Drawing.Point(15, 24)
        Me.LBJan.Name = "LBJan"
        Me.LBJan.Size = New System.Drawing.Size(27, 13)
        Me.LBJan.TabIndex = 0
        Me.LBJan.Text = "Jan:"
        '
        'Media
        '
        Me.Media.BackColor = System.Drawing.Color.White
        Me.Media.Location = New System.Drawing.Point(730, 40)
        Me.Media.Name = "Media"
        Me.Media.Size = New System.Drawing.Size(90, 20)
        Me.Media.TabIndex = 15
        Me.Media.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Total
        '
        Me.Total.BackColor = System.Drawing.Color.White
        Me.Total.Location = New System.Drawing.Point(626, 40)
        Me.Total.Name = "Total"
        Me.Total.Size = New System.Drawing.Size(90, 20)
        Me.Total.TabIndex = 13
        Me.Total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Dezembro
        '
        Me.Dezembro.BackColor = System.Drawing.Color.White
        Me.Dezembro.Location = New System.Drawing.Point(488, 80)
        Me.Dezembro.Name = "Dezembro"
        Me.Dezembro.Size = New System.Drawing.Size(85, 20)
        Me.Dezembro.TabIndex = 27
        Me.Dezembro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Novembro
        '
        Me.Novembro.BackColor = System.Drawing.Color.White
        Me.Novembro.Location = New System.Drawing.Point(394, 80)
        Me.Novembro.Name = "Novembro"
        Me.Novembro.Size = New System.Drawing.Size(85, 20)
        Me.Novembro.TabIndex = 25
        Me.Novembro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Outubro
        '
        Me.Outubro.BackColor = System.Drawing.Color.White
        Me.Outubro.Location = New System.Drawing.Point(300, 80)
        Me.Outubro.Name = "Outubro"
        Me.Outubro.Size = New System.Drawing.Size(85, 20)
        Me.Outubro.TabIndex = 23
        Me.Outubro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Setembro
        '
        Me.Setembro.BackColor = System.Drawing.Color.White
        Me.Setembro.Location = New System.Drawing.Point(206, 80)
        Me.Setembro.Name = "Setembro"
        Me.Setembro.Size = New System.Drawing.Size(85, 20)
        Me.Setembro.TabIndex = 21
        Me.Setembro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Agosto
        '
        Me.Agosto.BackColor = System.Drawing.Color.White
        Me.Agosto.Location = New System.Drawing.Point(112, 80)
        Me.Agosto.Name = "Agosto"
        Me.Agosto.Size = New System.Drawing.Size(85, 20)
        Me.Agosto.TabIndex = 19
        Me.Agosto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Julho
        '
        Me.Julho.BackColor = System.Drawing.Color.White
        Me.Julho.Location = New System.Drawing.Point(18, 80)
        Me.Julho.Name = "Julho"
        Me.Julho.Size = New System.Drawing.Size(85, 20)
        Me.Julho.TabIndex = 17
        Me.Julho.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Junho
        '
        Me.Junho.BackColor = System.Drawing.Color.White
        Me.Junho.Location = New System.Drawing.Point(488, 40)
        Me.Junho.Name = "Junho"
        Me.Junho.Size = New System.Drawing.Size(85, 20)
        Me.Junho.TabIndex = 11
        Me.Junho.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Maio
        '
        Me.Maio.BackColor = System.Drawing.Color.White
        Me.Maio.Location = New System.Drawing.Point(394, 40)
        Me.Maio.Name = "Maio"
        Me.Maio.Size = New System.Drawing.Size(85, 20)
        Me.Maio.TabIndex = 9
        Me.Maio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Abril
        '
        Me.Abril.BackColor = System.Drawing.Color.White
        Me.Abril.Location = New System.Drawing.Point(300, 40)
        Me.Abril.Name = "Abril"
        Me.Abril.Size = New System.Drawing.Size(85, 20)
        Me.Abril.TabIndex = 7
        Me.Abril.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Março
        '
        Me.Março.BackColor = System.Drawing.Color.White
        Me.Março.Location = New System.Drawing.Point(203, 40)
        Me.Março.Name = "Março"
        Me.Março.Size = New System.Drawing.Size(85, 20)
        Me.Março.TabIndex = 5
        Me.Março.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Fevereiro
        '
        Me.Fevereiro.BackColor = System.Drawing.Color.White
        Me.Fevereiro.Location = New System.Drawing.Point(112, 40)
        Me.Fevereiro.Name = "Fevereiro"
        Me.Fevereiro.Size = New System.Drawing.Size(85, 20)
        Me.Fevereiro.TabIndex = 3
        Me.Fevereiro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Janeiro
        '
        Me.Janeiro.BackColor = System.Drawing.Color.White
        Me.Janeiro.Location = New System.Drawing.Point(18, 40)
        Me.Janeiro.Name = "Janeiro"
        Me.Janeiro.Size = New System.Drawing.Size(85, 20)
        Me.Janeiro.TabIndex = 1
        Me.Janeiro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Imprimir
        '
        Me.Imprimir.Location = New System.Drawing.Point(745, 80)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 29
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Calcular
        '
        Me.Calcular.Location = New System.Drawing.Point(660, 80)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(75, 23)
        Me.Calcular.TabIndex = 28
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(694, 316)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 3
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(613, 316)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 2
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(775, 316)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 4
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'RegIndComposto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(864, 348)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GBResultado)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegIndComposto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Indicador Composto"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBResultado.ResumeLayout(False)
        Me.GBResultado.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As Windows.Forms.GroupBox
    Friend WithEvents Ano As Windows.Forms.TextBox
    Friend WithEvents LBPInicio As Windows.Forms.Label
    Friend WithEvents LBDscIndicador As Windows.Forms.Label
    Friend WithEvents DscIndicador As Windows.Forms.TextBox
    Friend WithEvents LBCodIndicador As Windows.Forms.Label
    Friend WithEvents CodIndicador As Windows.Forms.TextBox
    Friend WithEvents Formula As Windows.Forms.Label
    Friend WithEvents FormulaEditor As Windows.Forms.Button
End Class
