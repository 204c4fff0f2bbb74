<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControloOrc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControloOrc))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBIVA = New System.Windows.Forms.CheckBox
        Me.LimparFiltro = New System.Windows.Forms.LinkLabel
        Me.LimparRubrica = New System.Windows.Forms.Label
        Me.CBRubrica = New System.Windows.Forms.ComboBox
        Me.Rubrica = New System.Windows.Forms.Button
        Me.LBOrcFim = New System.Windows.Forms.Label
        Me.LBOrcInicio = New System.Windows.Forms.Label
        Me.LBOrc = New System.Windows.Forms.Label
        Me.OrcFim = New System.Windows.Forms.Label
        Me.OrcInicio = New System.Windows.Forms.Label
        Me.DataFim = New WindowsControl.DateControl
        Me.DataInicio = New WindowsControl.DateControl
        Me.LBDataInicio = New System.Windows.Forms.Label
        Me.LBDataFim = New System.Windows.Forms.Label
        Me.LimparCenCusto = New System.Windows.Forms.Label
        Me.CBCenCusto = New System.Windows.Forms.ComboBox
        Me.Orcamento = New System.Windows.Forms.Label
        Me.CenCusto = New System.Windows.Forms.Button
        Me.Fechar = New System.Windows.Forms.Button
        Me.LVResultado = New System.Windows.Forms.ListView
        Me.Imprimir = New System.Windows.Forms.Button
        Me.Calcular = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.LBTotOrcamentado = New System.Windows.Forms.Label
        Me.TotOrcamentado = New System.Windows.Forms.Label
        Me.PctExecutado = New System.Windows.Forms.Label
        Me.LBTotExecutado = New System.Windows.Forms.Label
        Me.TotExecutado = New System.Windows.Forms.Label
        Me.LBTotExecucao = New System.Windows.Forms.Label
        Me.TotExecucao = New System.Windows.Forms.Label
        Me.LBTotSituacao = New System.Windows.Forms.Label
        Me.TotSituacao = New System.Windows.Forms.Label
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.CBIVA)
        Me.GB1.Controls.Add(Me.LimparFiltro)
        Me.GB1.Controls.Add(Me.LimparRubrica)
        Me.GB1.Controls.Add(Me.CBRubrica)
        Me.GB1.Controls.Add(Me.Rubrica)
        Me.GB1.Controls.Add(Me.LBOrcFim)
        Me.GB1.Controls.Add(Me.LBOrcInicio)
        Me.GB1.Controls.Add(Me.LBOrc)
        Me.GB1.Controls.Add(Me.OrcFim)
        Me.GB1.Controls.Add(Me.OrcInicio)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBDataInicio)
        Me.GB1.Controls.Add(Me.LBDataFim)
        Me.GB1.Controls.Add(Me.LimparCenCusto)
        Me.GB1.Controls.Add(Me.CBCenCusto)
        Me.GB1.Controls.Add(Me.Orcamento)
        Me.GB1.Controls.Add(Me.CenCusto)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(854, 160)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBIVA
        '
        Me.CBIVA.AutoSize = True
        Me.CBIVA.Location = New System.Drawing.Point(665, 106)
        Me.CBIVA.Name = "CBIVA"
        Me.CBIVA.Size = New System.Drawing.Size(104, 17)
        Me.CBIVA.TabIndex = 16
        Me.CBIVA.Text = "Valores com IVA"
        Me.CBIVA.UseVisualStyleBackColor = True
        '
        'LimparFiltro
        '
        Me.LimparFiltro.AutoSize = True
        Me.LimparFiltro.Location = New System.Drawing.Point(756, 130)
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(63, 13)
        Me.LimparFiltro.TabIndex = 17
        Me.LimparFiltro.TabStop = True
        Me.LimparFiltro.Text = "Limpar Filtro"
        Me.LimparFiltro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LimparRubrica
        '
        Me.LimparRubrica.AutoSize = True
        Me.LimparRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparRubrica.Location = New System.Drawing.Point(630, 76)
        Me.LimparRubrica.Name = "LimparRubrica"
        Me.LimparRubrica.Size = New System.Drawing.Size(15, 13)
        Me.LimparRubrica.TabIndex = 8
        Me.LimparRubrica.Text = "X"
        '
        'CBRubrica
        '
        Me.CBRubrica.FormattingEnabled = True
        Me.CBRubrica.Location = New System.Drawing.Point(104, 72)
        Me.CBRubrica.MaxLength = 20
        Me.CBRubrica.Name = "CBRubrica"
        Me.CBRubrica.Size = New System.Drawing.Size(520, 21)
        Me.CBRubrica.Sorted = True
        Me.CBRubrica.TabIndex = 7
        '
        'Rubrica
        '
        Me.Rubrica.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rubrica.Location = New System.Drawing.Point(18, 70)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(80, 23)
        Me.Rubrica.TabIndex = 6
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'LBOrcFim
        '
        Me.LBOrcFim.AutoSize = True
        Me.LBOrcFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOrcFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOrcFim.Location = New System.Drawing.Point(753, 16)
        Me.LBOrcFim.Name = "LBOrcFim"
        Me.LBOrcFim.Size = New System.Drawing.Size(26, 13)
        Me.LBOrcFim.TabIndex = 4
        Me.LBOrcFim.Text = "Fim:"
        '
        'LBOrcInicio
        '
        Me.LBOrcInicio.AutoSize = True
        Me.LBOrcInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOrcInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOrcInicio.Location = New System.Drawing.Point(659, 16)
        Me.LBOrcInicio.Name = "LBOrcInicio"
        Me.LBOrcInicio.Size = New System.Drawing.Size(37, 13)
        Me.LBOrcInicio.TabIndex = 2
        Me.LBOrcInicio.Text = "Início:"
        '
        'LBOrc
        '
        Me.LBOrc.AutoSize = True
        Me.LBOrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOrc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOrc.Location = New System.Drawing.Point(15, 16)
        Me.LBOrc.Name = "LBOrc"
        Me.LBOrc.Size = New System.Drawing.Size(62, 13)
        Me.LBOrc.TabIndex = 0
        Me.LBOrc.Text = "Orçamento:"
        '
        'OrcFim
        '
        Me.OrcFim.BackColor = System.Drawing.Color.White
        Me.OrcFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrcFim.ForeColor = System.Drawing.Color.DarkBlue
        Me.OrcFim.Location = New System.Drawing.Point(756, 32)
        Me.OrcFim.Name = "OrcFim"
        Me.OrcFim.Size = New System.Drawing.Size(85, 20)
        Me.OrcFim.TabIndex = 5
        Me.OrcFim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OrcInicio
        '
        Me.OrcInicio.BackColor = System.Drawing.Color.White
        Me.OrcInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrcInicio.ForeColor = System.Drawing.Color.DarkBlue
        Me.OrcInicio.Location = New System.Drawing.Point(662, 32)
        Me.OrcInicio.Name = "OrcInicio"
        Me.OrcInicio.Size = New System.Drawing.Size(85, 20)
        Me.OrcInicio.TabIndex = 3
        Me.OrcInicio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(756, 72)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 15
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(662, 72)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 13
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(659, 56)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(27, 13)
        Me.LBDataInicio.TabIndex = 12
        Me.LBDataInicio.Text = "De:"
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(756, 56)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(19, 13)
        Me.LBDataFim.TabIndex = 14
        Me.LBDataFim.Text = "A:"
        '
        'LimparCenCusto
        '
        Me.LimparCenCusto.AutoSize = True
        Me.LimparCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparCenCusto.Location = New System.Drawing.Point(630, 106)
        Me.LimparCenCusto.Name = "LimparCenCusto"
        Me.LimparCenCusto.Size = New System.Drawing.Size(15, 13)
        Me.LimparCenCusto.TabIndex = 11
        Me.LimparCenCusto.Text = "X"
        '
        'CBCenCusto
        '
        Me.CBCenCusto.FormattingEnabled = True
        Me.CBCenCusto.Location = New System.Drawing.Point(104, 102)
        Me.CBCenCusto.MaxLength = 20
        Me.CBCenCusto.Name = "CBCenCusto"
        Me.CBCenCusto.Size = New System.Drawing.Size(520, 21)
        Me.CBCenCusto.Sorted = True
        Me.CBCenCusto.TabIndex = 10
        '
        'Orcamento
        '
        Me.Orcamento.BackColor = System.Drawing.Color.White
        Me.Orcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Orcamento.ForeColor = System.Drawing.Color.DarkBlue
        Me.Orcamento.Location = New System.Drawing.Point(18, 32)
        Me.Orcamento.Name = "Orcamento"
        Me.Orcamento.Size = New System.Drawing.Size(628, 20)
        Me.Orcamento.TabIndex = 1
        Me.Orcamento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(18, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(80, 23)
        Me.CenCusto.TabIndex = 9
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Location = New System.Drawing.Point(789, 536)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 18
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LVResultado
        '
        Me.LVResultado.FullRowSelect = True
        Me.LVResultado.Location = New System.Drawing.Point(10, 190)
        Me.LVResultado.MultiSelect = False
        Me.LVResultado.Name = "LVResultado"
        Me.LVResultado.Size = New System.Drawing.Size(854, 280)
        Me.LVResultado.TabIndex = 1
        Me.LVResultado.UseCompatibleStateImageBehavior = False
        '
        'Imprimir
        '
        Me.Imprimir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Imprimir.Location = New System.Drawing.Point(708, 536)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 17
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Calcular
        '
        Me.Calcular.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Calcular.Location = New System.Drawing.Point(627, 536)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(75, 23)
        Me.Calcular.TabIndex = 16
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveFirst.Location = New System.Drawing.Point(10, 536)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 11
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Registo.Location = New System.Drawing.Point(72, 536)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 13
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveLast.Location = New System.Drawing.Point(199, 536)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 15
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MovePrevious.Location = New System.Drawing.Point(41, 536)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 12
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveNext.Location = New System.Drawing.Point(168, 536)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 14
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'LBTotOrcamentado
        '
        Me.LBTotOrcamentado.AutoSize = True
        Me.LBTotOrcamentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotOrcamentado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotOrcamentado.Location = New System.Drawing.Point(287, 480)
        Me.LBTotOrcamentado.Name = "LBTotOrcamentado"
        Me.LBTotOrcamentado.Size = New System.Drawing.Size(74, 13)
        Me.LBTotOrcamentado.TabIndex = 2
        Me.LBTotOrcamentado.Text = "Orçamentado:"
        '
        'TotOrcamentado
        '
        Me.TotOrcamentado.BackColor = System.Drawing.Color.White
        Me.TotOrcamentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotOrcamentado.ForeColor = System.Drawing.Color.DarkBlue
        Me.TotOrcamentado.Location = New System.Drawing.Point(290, 496)
        Me.TotOrcamentado.Name = "TotOrcamentado"
        Me.TotOrcamentado.Size = New System.Drawing.Size(120, 20)
        Me.TotOrcamentado.TabIndex = 3
        Me.TotOrcamentado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PctExecutado
        '
        Me.PctExecutado.AutoSize = True
        Me.PctExecutado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PctExecutado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PctExecutado.Location = New System.Drawing.Point(804, 500)
        Me.PctExecutado.Name = "PctExecutado"
        Me.PctExecutado.Size = New System.Drawing.Size(15, 13)
        Me.PctExecutado.TabIndex = 10
        Me.PctExecutado.Text = "%"
        '
        'LBTotExecutado
        '
        Me.LBTotExecutado.AutoSize = True
        Me.LBTotExecutado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotExecutado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotExecutado.Location = New System.Drawing.Point(417, 480)
        Me.LBTotExecutado.Name = "LBTotExecutado"
        Me.LBTotExecutado.Size = New System.Drawing.Size(61, 13)
        Me.LBTotExecutado.TabIndex = 4
        Me.LBTotExecutado.Text = "Executado:"
        '
        'TotExecutado
        '
        Me.TotExecutado.BackColor = System.Drawing.Color.White
        Me.TotExecutado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotExecutado.ForeColor = System.Drawing.Color.DarkBlue
        Me.TotExecutado.Location = New System.Drawing.Point(420, 496)
        Me.TotExecutado.Name = "TotExecutado"
        Me.TotExecutado.Size = New System.Drawing.Size(120, 20)
        Me.TotExecutado.TabIndex = 5
        Me.TotExecutado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotExecucao
        '
        Me.LBTotExecucao.AutoSize = True
        Me.LBTotExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotExecucao.Location = New System.Drawing.Point(547, 480)
        Me.LBTotExecucao.Name = "LBTotExecucao"
        Me.LBTotExecucao.Size = New System.Drawing.Size(58, 13)
        Me.LBTotExecucao.TabIndex = 6
        Me.LBTotExecucao.Text = "Execução:"
        '
        'TotExecucao
        '
        Me.TotExecucao.BackColor = System.Drawing.Color.White
        Me.TotExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotExecucao.ForeColor = System.Drawing.Color.DarkBlue
        Me.TotExecucao.Location = New System.Drawing.Point(550, 496)
        Me.TotExecucao.Name = "TotExecucao"
        Me.TotExecucao.Size = New System.Drawing.Size(120, 20)
        Me.TotExecucao.TabIndex = 7
        Me.TotExecucao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotSituacao
        '
        Me.LBTotSituacao.AutoSize = True
        Me.LBTotSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotSituacao.Location = New System.Drawing.Point(675, 480)
        Me.LBTotSituacao.Name = "LBTotSituacao"
        Me.LBTotSituacao.Size = New System.Drawing.Size(52, 13)
        Me.LBTotSituacao.TabIndex = 8
        Me.LBTotSituacao.Text = "Situação:"
        '
        'TotSituacao
        '
        Me.TotSituacao.BackColor = System.Drawing.Color.White
        Me.TotSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotSituacao.ForeColor = System.Drawing.Color.DarkBlue
        Me.TotSituacao.Location = New System.Drawing.Point(680, 496)
        Me.TotSituacao.Name = "TotSituacao"
        Me.TotSituacao.Size = New System.Drawing.Size(120, 20)
        Me.TotSituacao.TabIndex = 9
        Me.TotSituacao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControloOrc
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(876, 568)
        Me.Controls.Add(Me.LBTotSituacao)
        Me.Controls.Add(Me.TotSituacao)
        Me.Controls.Add(Me.LBTotExecucao)
        Me.Controls.Add(Me.TotExecucao)
        Me.Controls.Add(Me.PctExecutado)
        Me.Controls.Add(Me.LBTotExecutado)
        Me.Controls.Add(Me.TotExecutado)
        Me.Controls.Add(Me.LBTotOrcamentado)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.TotOrcamentado)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Calcular)
        Me.Controls.Add(Me.Imprimir)
        Me.Controls.Add(Me.LVResultado)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ControloOrc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Controlo Orçamental"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Friend WithEvents Orcamento As System.Windows.Forms.Label
    Friend WithEvents LVResultado As System.Windows.Forms.ListView
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents LimparCenCusto As System.Windows.Forms.Label
    Friend WithEvents CBCenCusto As System.Windows.Forms.ComboBox
    Friend WithEvents OrcFim As System.Windows.Forms.Label
    Friend WithEvents OrcInicio As System.Windows.Forms.Label
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBOrcFim As System.Windows.Forms.Label
    Friend WithEvents LBOrcInicio As System.Windows.Forms.Label
    Friend WithEvents LBOrc As System.Windows.Forms.Label
    Friend WithEvents Calcular As System.Windows.Forms.Button
    Friend WithEvents LimparRubrica As System.Windows.Forms.Label
    Friend WithEvents CBRubrica As System.Windows.Forms.ComboBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents LimparFiltro As System.Windows.Forms.LinkLabel
    Friend WithEvents LBTotOrcamentado As System.Windows.Forms.Label
    Friend WithEvents TotOrcamentado As System.Windows.Forms.Label
    Friend WithEvents PctExecutado As System.Windows.Forms.Label
    Friend WithEvents LBTotExecutado As System.Windows.Forms.Label
    Friend WithEvents TotExecutado As System.Windows.Forms.Label
    Friend WithEvents CBIVA As System.Windows.Forms.CheckBox
    Friend WithEvents LBTotExecucao As System.Windows.Forms.Label
    Friend WithEvents TotExecucao As System.Windows.Forms.Label
    Friend WithEvents LBTotSituacao As System.Windows.Forms.Label
    Friend WithEvents TotSituacao As System.Windows.Forms.Label
End Class
