Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento abaixo é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'TBLPedidosMan
        '
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan.Size = New System.Drawing.Size(635, 676)
        Me.TBLPedidosMan.TabIndex = 5
        '
        'TBLPedidosMan06
        '
        Me.TBLPedidosMan06.AutoSize = True
        Me.TBLPedidosMan06.ColumnCount = 3
        Me.TBLPedidosMan06.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLPedidosMan06.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLPedidosMan06.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManNormalH, 2, 3)
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManUrgenciaH, 2, 2)
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManEmergenciaH, 2, 1)
        Me.TBLPedidosMan06.Controls.Add(Me.Normal, 1, 3)
        Me.TBLPedidosMan06.Controls.Add(Me.Urgencia, 1, 2)
        Me.TBLPedidosMan06.Controls.Add(Me.Emergencia, 1, 1)
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManUrgencia, 0, 2)
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManNormal, 0, 3)
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManEmergencia, 0, 1)
        Me.TBLPedidosMan06.Controls.Add(Me.LBPedidosManTemposAtendimento, 0, 0)
        Me.TBLPedidosMan06.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan06.Location = New System.Drawing.Point(3, 513)
        Me.TBLPedidosMan06.Name = "TBLPedidosMan06"
        Me.TBLPedidosMan06.RowCount = 4
        Me.TBLPedidosMan06.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan06.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan06.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan06.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan06.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan06.Size = New System.Drawing.Size(629, 160)
        Me.TBLPedidosMan06.TabIndex = 5
        '
        'LBPedidosManNormalH
        '
        Me.LBPedidosManNormalH.BackColor = System.Drawing.Color.White
        Me.LBPedidosManNormalH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManNormalH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManNormalH.Location = New System.Drawing.Point(283, 120)
        Me.LBPedidosManNormalH.Name = "LBPedidosManNormalH"
        Me.LBPedidosManNormalH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManNormalH.Size = New System.Drawing.Size(343, 40)
        Me.LBPedidosManNormalH.TabIndex = 9
        Me.LBPedidosManNormalH.Text = "Horas"
        Me.LBPedidosManNormalH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPedidosManUrgenciaH
        '
        Me.LBPedidosManUrgenciaH.BackColor = System.Drawing.Color.White
        Me.LBPedidosManUrgenciaH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManUrgenciaH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManUrgenciaH.Location = New System.Drawing.Point(283, 80)
        Me.LBPedidosManUrgenciaH.Name = "LBPedidosManUrgenciaH"
        Me.LBPedidosManUrgenciaH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManUrgenciaH.Size = New System.Drawing.Size(343, 40)
        Me.LBPedidosManUrgenciaH.TabIndex = 6
        Me.LBPedidosManUrgenciaH.Text = "Horas"
        Me.LBPedidosManUrgenciaH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPedidosManEmergenciaH
        '
        Me.LBPedidosManEmergenciaH.BackColor = System.Drawing.Color.White
        Me.LBPedidosManEmergenciaH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManEmergenciaH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManEmergenciaH.Location = New System.Drawing.Point(283, 40)
        Me.LBPedidosManEmergenciaH.Name = "LBPedidosManEmergenciaH"
        Me.LBPedidosManEmergenciaH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManEmergenciaH.Size = New System.Drawing.Size(343, 40)
        Me.LBPedidosManEmergenciaH.TabIndex = 3
        Me.LBPedidosManEmergenciaH.Text = "Horas"
        Me.LBPedidosManEmergenciaH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Normal
        '
        Me.Normal.Dock = System.Windows.Forms.DockStyle.Top
        Me.Normal.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Normal.Location = New System.Drawing.Point(215, 128)
        Me.Normal.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Normal.MaxLength = 5
        Me.Normal.Name = "Normal"
        Me.Normal.Size = New System.Drawing.Size(55, 25)
        Me.Normal.TabIndex = 8
        Me.Normal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Urgencia
        '
        Me.Urgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.Urgencia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Urgencia.Location = New System.Drawing.Point(215, 88)
        Me.Urgencia.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Urgencia.MaxLength = 5
        Me.Urgencia.Name = "Urgencia"
        Me.Urgencia.Size = New System.Drawing.Size(55, 25)
        Me.Urgencia.TabIndex = 5
        Me.Urgencia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Emergencia
        '
        Me.Emergencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.Emergencia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Emergencia.Location = New System.Drawing.Point(215, 48)
        Me.Emergencia.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Emergencia.MaxLength = 5
        Me.Emergencia.Name = "Emergencia"
        Me.Emergencia.Size = New System.Drawing.Size(55, 25)
        Me.Emergencia.TabIndex = 2
        Me.Emergencia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPedidosManUrgencia
        '
        Me.LBPedidosManUrgencia.BackColor = System.Drawing.Color.White
        Me.LBPedidosManUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManUrgencia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManUrgencia.Location = New System.Drawing.Point(3, 80)
        Me.LBPedidosManUrgencia.Name = "LBPedidosManUrgencia"
        Me.LBPedidosManUrgencia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManUrgencia.Size = New System.Drawing.Size(194, 40)
        Me.LBPedidosManUrgencia.TabIndex = 4
        Me.LBPedidosManUrgencia.Text = "Urgência"
        Me.LBPedidosManUrgencia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPedidosManNormal
        '
        Me.LBPedidosManNormal.BackColor = System.Drawing.Color.White
        Me.LBPedidosManNormal.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManNormal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManNormal.Location = New System.Drawing.Point(3, 120)
        Me.LBPedidosManNormal.Name = "LBPedidosManNormal"
        Me.LBPedidosManNormal.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManNormal.Size = New System.Drawing.Size(194, 40)
        Me.LBPedidosManNormal.TabIndex = 7
        Me.LBPedidosManNormal.Text = "Normal"
        Me.LBPedidosManNormal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPedidosManEmergencia
        '
        Me.LBPedidosManEmergencia.BackColor = System.Drawing.Color.White
        Me.LBPedidosManEmergencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManEmergencia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManEmergencia.Location = New System.Drawing.Point(3, 40)
        Me.LBPedidosManEmergencia.Name = "LBPedidosManEmergencia"
        Me.LBPedidosManEmergencia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManEmergencia.Size = New System.Drawing.Size(194, 40)
        Me.LBPedidosManEmergencia.TabIndex = 1
        Me.LBPedidosManEmergencia.Text = "Emergência"
        Me.LBPedidosManEmergencia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPedidosManTemposAtendimento
        '
        Me.LBPedidosManTemposAtendimento.BackColor = System.Drawing.Color.White
        Me.TBLPedidosMan06.SetColumnSpan(Me.LBPedidosManTemposAtendimento, 5)
        Me.LBPedidosManTemposAtendimento.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManTemposAtendimento.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManTemposAtendimento.Location = New System.Drawing.Point(3, 0)
        Me.LBPedidosManTemposAtendimento.Name = "LBPedidosManTemposAtendimento"
        Me.LBPedidosManTemposAtendimento.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManTemposAtendimento.Size = New System.Drawing.Size(623, 40)
        Me.LBPedidosManTemposAtendimento.TabIndex = 0
        Me.LBPedidosManTemposAtendimento.Text = "Tempos Atendimento"
        Me.LBPedidosManTemposAtendimento.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLPedidosMan01
        '
        Me.TBLPedidosMan01.AutoSize = True
        Me.TBLPedidosMan01.ColumnCount = 1
        Me.TBLPedidosMan01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan01.Controls.Add(Me.CBPedidosManDataActual, 0, 1)
        Me.TBLPedidosMan01.Controls.Add(Me.CBPedidosManDataAlterada, 0, 0)
        Me.TBLPedidosMan01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan01.Location = New System.Drawing.Point(3, 3)
        Me.TBLPedidosMan01.Name = "TBLPedidosMan01"
        Me.TBLPedidosMan01.RowCount = 2
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan01.Size = New System.Drawing.Size(629, 80)
        Me.TBLPedidosMan01.TabIndex = 0
        '
        'CBPedidosManDataActual
        '
        Me.CBPedidosManDataActual.AutoSize = True
        Me.TBLPedidosMan01.SetColumnSpan(Me.CBPedidosManDataActual, 2)
        Me.CBPedidosManDataActual.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManDataActual.Location = New System.Drawing.Point(10, 50)
        Me.CBPedidosManDataActual.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManDataActual.Name = "CBPedidosManDataActual"
        Me.CBPedidosManDataActual.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManDataActual.Size = New System.Drawing.Size(464, 25)
        Me.CBPedidosManDataActual.TabIndex = 1
        Me.CBPedidosManDataActual.Text = "Registar Pedidos Manutençao com data anterior à Data actual"
        Me.CBPedidosManDataActual.UseVisualStyleBackColor = True
        '
        'CBPedidosManDataAlterada
        '
        Me.CBPedidosManDataAlterada.AutoSize = True
        Me.TBLPedidosMan01.SetColumnSpan(Me.CBPedidosManDataAlterada, 2)
        Me.CBPedidosManDataAlterada.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManDataAlterada.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosManDataAlterada.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManDataAlterada.Name = "CBPedidosManDataAlterada"
        Me.CBPedidosManDataAlterada.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManDataAlterada.Size = New System.Drawing.Size(408, 25)
        Me.CBPedidosManDataAlterada.TabIndex = 0
        Me.CBPedidosManDataAlterada.Text = "Data e Hora do Pedido Manutenção pode ser alterada"
        Me.CBPedidosManDataAlterada.UseVisualStyleBackColor = True
        '
        'TBLPedidosMan02
        '
        Me.TBLPedidosMan02.AutoSize = True
        Me.TBLPedidosMan02.ColumnCount = 2
        Me.TBLPedidosMan02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TBLPedidosMan02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLPedidosMan02.Controls.Add(Me.CBPedidosManAprovar, 0, 0)
        Me.TBLPedidosMan02.Controls.Add(Me.LBPedidosAprovar, 0, 0)
        Me.TBLPedidosMan02.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan02.Location = New System.Drawing.Point(3, 89)
        Me.TBLPedidosMan02.Name = "TBLPedidosMan02"
        Me.TBLPedidosMan02.RowCount = 1
        Me.TBLPedidosMan02.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan02.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan02.Size = New System.Drawing.Size(629, 40)
        Me.TBLPedidosMan02.TabIndex = 1
        '
        'CBPedidosManAprovar
        '
        Me.CBPedidosManAprovar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPedidosManAprovar.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBPedidosManAprovar.FormattingEnabled = True
        Me.CBPedidosManAprovar.Location = New System.Drawing.Point(315, 8)
        Me.CBPedidosManAprovar.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBPedidosManAprovar.Name = "CBPedidosManAprovar"
        Me.CBPedidosManAprovar.Size = New System.Drawing.Size(170, 25)
        Me.CBPedidosManAprovar.TabIndex = 1
        '
        'LBPedidosAprovar
        '
        Me.LBPedidosAprovar.AutoSize = True
        Me.LBPedidosAprovar.BackColor = System.Drawing.Color.White
        Me.LBPedidosAprovar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosAprovar.Location = New System.Drawing.Point(3, 10)
        Me.LBPedidosAprovar.Margin = New System.Windows.Forms.Padding(3, 10, 3, 6)
        Me.LBPedidosAprovar.Name = "LBPedidosAprovar"
        Me.LBPedidosAprovar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosAprovar.Size = New System.Drawing.Size(152, 24)
        Me.LBPedidosAprovar.TabIndex = 0
        Me.LBPedidosAprovar.Text = "Aprovação Pedidos"
        Me.LBPedidosAprovar.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLPedidosMan03
        '
        Me.TBLPedidosMan03.AutoSize = True
        Me.TBLPedidosMan03.ColumnCount = 1
        Me.TBLPedidosMan03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan03.Controls.Add(Me.CBPedidosManVerificarOT, 0, 2)
        Me.TBLPedidosMan03.Controls.Add(Me.CBPedidosManInfoOT, 0, 1)
        Me.TBLPedidosMan03.Controls.Add(Me.CBPedidosManSemOT, 0, 0)
        Me.TBLPedidosMan03.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan03.Location = New System.Drawing.Point(3, 135)
        Me.TBLPedidosMan03.Name = "TBLPedidosMan03"
        Me.TBLPedidosMan03.RowCount = 3
        Me.TBLPedidosMan03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan03.Size = New System.Drawing.Size(629, 120)
        Me.TBLPedidosMan03.TabIndex = 2
        '
        'CBPedidosManVerificarOT
        '
        Me.CBPedidosManVerificarOT.AutoSize = True
        Me.TBLPedidosMan03.SetColumnSpan(Me.CBPedidosManVerificarOT, 2)
        Me.CBPedidosManVerificarOT.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManVerificarOT.Location = New System.Drawing.Point(10, 90)
        Me.CBPedidosManVerificarOT.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManVerificarOT.Name = "CBPedidosManVerificarOT"
        Me.CBPedidosManVerificarOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManVerificarOT.Size = New System.Drawing.Size(347, 25)
        Me.CBPedidosManVerificarOT.TabIndex = 2
        Me.CBPedidosManVerificarOT.Text = "Reverificar Tarefas Finais na Ordem Trabalho"
        Me.CBPedidosManVerificarOT.UseVisualStyleBackColor = True
        '
        'CBPedidosManInfoOT
        '
        Me.CBPedidosManInfoOT.AutoSize = True
        Me.TBLPedidosMan03.SetColumnSpan(Me.CBPedidosManInfoOT, 2)
        Me.CBPedidosManInfoOT.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManInfoOT.Location = New System.Drawing.Point(10, 50)
        Me.CBPedidosManInfoOT.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManInfoOT.Name = "CBPedidosManInfoOT"
        Me.CBPedidosManInfoOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManInfoOT.Size = New System.Drawing.Size(463, 25)
        Me.CBPedidosManInfoOT.TabIndex = 1
        Me.CBPedidosManInfoOT.Text = "Requisitante pode visualizar informação das Ordens Trabalho"
        Me.CBPedidosManInfoOT.UseVisualStyleBackColor = True
        '
        'CBPedidosManSemOT
        '
        Me.CBPedidosManSemOT.AutoSize = True
        Me.TBLPedidosMan03.SetColumnSpan(Me.CBPedidosManSemOT, 2)
        Me.CBPedidosManSemOT.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManSemOT.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosManSemOT.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManSemOT.Name = "CBPedidosManSemOT"
        Me.CBPedidosManSemOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManSemOT.Size = New System.Drawing.Size(483, 25)
        Me.CBPedidosManSemOT.TabIndex = 0
        Me.CBPedidosManSemOT.Text = "Pedidos Manutenção podem ser atendidos sem Ordem Trabalho"
        Me.CBPedidosManSemOT.UseVisualStyleBackColor = True
        '
        'TBLPedidosMan04
        '
        Me.TBLPedidosMan04.AutoSize = True
        Me.TBLPedidosMan04.ColumnCount = 3
        Me.TBLPedidosMan04.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 460.0!))
        Me.TBLPedidosMan04.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLPedidosMan04.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLPedidosMan04.Controls.Add(Me.LBPedidosManDias, 2, 0)
        Me.TBLPedidosMan04.Controls.Add(Me.PedidosManDiasConclusao, 1, 0)
        Me.TBLPedidosMan04.Controls.Add(Me.CBPedidosManConcluir, 0, 0)
        Me.TBLPedidosMan04.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan04.Location = New System.Drawing.Point(3, 261)
        Me.TBLPedidosMan04.Name = "TBLPedidosMan04"
        Me.TBLPedidosMan04.RowCount = 1
        Me.TBLPedidosMan04.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan04.Size = New System.Drawing.Size(629, 40)
        Me.TBLPedidosMan04.TabIndex = 3
        '
        'LBPedidosManDias
        '
        Me.LBPedidosManDias.BackColor = System.Drawing.Color.White
        Me.LBPedidosManDias.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosManDias.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosManDias.Location = New System.Drawing.Point(543, 0)
        Me.LBPedidosManDias.Name = "LBPedidosManDias"
        Me.LBPedidosManDias.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosManDias.Size = New System.Drawing.Size(83, 40)
        Me.LBPedidosManDias.TabIndex = 2
        Me.LBPedidosManDias.Text = "Dias"
        Me.LBPedidosManDias.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PedidosManDiasConclusao
        '
        Me.PedidosManDiasConclusao.Dock = System.Windows.Forms.DockStyle.Top
        Me.PedidosManDiasConclusao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.PedidosManDiasConclusao.Location = New System.Drawing.Point(475, 8)
        Me.PedidosManDiasConclusao.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.PedidosManDiasConclusao.MaxLength = 2
        Me.PedidosManDiasConclusao.Name = "PedidosManDiasConclusao"
        Me.PedidosManDiasConclusao.Size = New System.Drawing.Size(55, 25)
        Me.PedidosManDiasConclusao.TabIndex = 1
        Me.PedidosManDiasConclusao.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBPedidosManConcluir
        '
        Me.CBPedidosManConcluir.AutoSize = True
        Me.CBPedidosManConcluir.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManConcluir.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosManConcluir.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManConcluir.Name = "CBPedidosManConcluir"
        Me.CBPedidosManConcluir.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManConcluir.Size = New System.Drawing.Size(410, 25)
        Me.CBPedidosManConcluir.TabIndex = 0
        Me.CBPedidosManConcluir.Text = "Concluir automaticamente Pedidos Manutenção após:"
        Me.CBPedidosManConcluir.UseVisualStyleBackColor = True
        '
        'TBLPedidosMan05
        '
        Me.TBLPedidosMan05.AutoSize = True
        Me.TBLPedidosMan05.ColumnCount = 1
        Me.TBLPedidosMan05.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan05.Controls.Add(Me.CBPedidosManObjNivel, 0, 4)
        Me.TBLPedidosMan05.Controls.Add(Me.RTBPedidosManTitulo, 0, 3)
        Me.TBLPedidosMan05.Controls.Add(Me.CBPedidosManTitulo, 0, 2)
        Me.TBLPedidosMan05.Controls.Add(Me.CBPedidosManObrigaConcluir, 0, 1)
        Me.TBLPedidosMan05.Controls.Add(Me.CBPedidosManGrauSatisf, 0, 0)
        Me.TBLPedidosMan05.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan05.Location = New System.Drawing.Point(3, 307)
        Me.TBLPedidosMan05.Name = "TBLPedidosMan05"
        Me.TBLPedidosMan05.RowCount = 5
        Me.TBLPedidosMan05.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan05.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan05.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan05.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan05.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan05.Size = New System.Drawing.Size(629, 200)
        Me.TBLPedidosMan05.TabIndex = 4
        '
        'CBPedidosManObjNivel
        '
        Me.CBPedidosManObjNivel.AutoSize = True
        Me.TBLPedidosMan05.SetColumnSpan(Me.CBPedidosManObjNivel, 2)
        Me.CBPedidosManObjNivel.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManObjNivel.Location = New System.Drawing.Point(10, 170)
        Me.CBPedidosManObjNivel.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManObjNivel.Name = "CBPedidosManObjNivel"
        Me.CBPedidosManObjNivel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManObjNivel.Size = New System.Drawing.Size(547, 25)
        Me.CBPedidosManObjNivel.TabIndex = 4
        Me.CBPedidosManObjNivel.Text = "Ver apenas Objetos 1º Nivel nos Pedidos Manutenção (TorneLin WEB)"
        Me.CBPedidosManObjNivel.UseVisualStyleBackColor = True
        '
        'RTBPedidosManTitulo
        '
        Me.RTBPedidosManTitulo.ContextMenuStrip = Me.CMPedidosManTitulo
        Me.RTBPedidosManTitulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTBPedidosManTitulo.Location = New System.Drawing.Point(15, 128)
        Me.RTBPedidosManTitulo.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.RTBPedidosManTitulo.MaxLength = 255
        Me.RTBPedidosManTitulo.Multiline = False
        Me.RTBPedidosManTitulo.Name = "RTBPedidosManTitulo"
        Me.RTBPedidosManTitulo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RTBPedidosManTitulo.Size = New System.Drawing.Size(600, 25)
        Me.RTBPedidosManTitulo.TabIndex = 3
        Me.RTBPedidosManTitulo.Text = ""
        '
        'CMPedidosManTitulo
        '
        Me.CMPedidosManTitulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMPedidosManTituloCodObjeto, Me.CMPedidosManTituloSep1, Me.CMPedidosManTituloDscObjeto, Me.CMPedidosManTituloSep2, Me.CMPedidosManTituloOrgao, Me.CMPedidosManTituloSep3, Me.CMPedidosManTituloCausa, Me.CMPedidosManTituloSep4, Me.CMPedidosManTituloSintoma})
        Me.CMPedidosManTitulo.Name = "CMPedidosManTitulo"
        Me.CMPedidosManTitulo.Size = New System.Drawing.Size(237, 138)
        '
        'CMPedidosManTituloCodObjeto
        '
        Me.CMPedidosManTituloCodObjeto.Name = "CMPedidosManTituloCodObjeto"
        Me.CMPedidosManTituloCodObjeto.Size = New System.Drawing.Size(236, 22)
        Me.CMPedidosManTituloCodObjeto.Text = "Código Objecto [CodObjeto]"
        '
        'CMPedidosManTituloSep1
        '
        Me.CMPedidosManTituloSep1.Name = "CMPedidosManTituloSep1"
        Me.CMPedidosManTituloSep1.Size = New System.Drawing.Size(233, 6)
        '
        'CMPedidosManTituloDscObjeto
        '
        Me.CMPedidosManTituloDscObjeto.Name = "CMPedidosManTituloDscObjeto"
        Me.CMPedidosManTituloDscObjeto.Size = New System.Drawing.Size(236, 22)
        Me.CMPedidosManTituloDscObjeto.Text = "Descrição Objecto [DscObjeto]"
        '
        'CMPedidosManTituloSep2
        '
        Me.CMPedidosManTituloSep2.Name = "CMPedidosManTituloSep2"
        Me.CMPedidosManTituloSep2.Size = New System.Drawing.Size(233, 6)
        '
        'CMPedidosManTituloOrgao
        '
        Me.CMPedidosManTituloOrgao.Name = "CMPedidosManTituloOrgao"
        Me.CMPedidosManTituloOrgao.Size = New System.Drawing.Size(236, 22)
        Me.CMPedidosManTituloOrgao.Text = "Órgão [CodOrgao]"
        '
        'CMPedidosManTituloSep3
        '
        Me.CMPedidosManTituloSep3.Name = "CMPedidosManTituloSep3"
        Me.CMPedidosManTituloSep3.Size = New System.Drawing.Size(233, 6)
        '
        'CMPedidosManTituloCausa
        '
        Me.CMPedidosManTituloCausa.Name = "CMPedidosManTituloCausa"
        Me.CMPedidosManTituloCausa.Size = New System.Drawing.Size(236, 22)
        Me.CMPedidosManTituloCausa.Text = "Causa [DscCausa]"
        '
        'CMPedidosManTituloSep4
        '
        Me.CMPedidosManTituloSep4.Name = "CMPedidosManTituloSep4"
        Me.CMPedidosManTituloSep4.Size = New System.Drawing.Size(233, 6)
        '
        'CMPedidosManTituloSintoma
        '
        Me.CMPedidosManTituloSintoma.Name = "CMPedidosManTituloSintoma"
        Me.CMPedidosManTituloSintoma.Size = New System.Drawing.Size(236, 22)
        Me.CMPedidosManTituloSintoma.Text = "Sintoma [DscSintom]"
        '
        'CBPedidosManTitulo
        '
        Me.CBPedidosManTitulo.AutoSize = True
        Me.TBLPedidosMan05.SetColumnSpan(Me.CBPedidosManTitulo, 2)
        Me.CBPedidosManTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManTitulo.Location = New System.Drawing.Point(10, 90)
        Me.CBPedidosManTitulo.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManTitulo.Name = "CBPedidosManTitulo"
        Me.CBPedidosManTitulo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManTitulo.Size = New System.Drawing.Size(438, 25)
        Me.CBPedidosManTitulo.TabIndex = 2
        Me.CBPedidosManTitulo.Text = "Título Pedido Manutenção é preenchido automaticamente"
        Me.CBPedidosManTitulo.UseVisualStyleBackColor = True
        '
        'CBPedidosManObrigaConcluir
        '
        Me.CBPedidosManObrigaConcluir.AutoSize = True
        Me.TBLPedidosMan05.SetColumnSpan(Me.CBPedidosManObrigaConcluir, 2)
        Me.CBPedidosManObrigaConcluir.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManObrigaConcluir.Location = New System.Drawing.Point(10, 50)
        Me.CBPedidosManObrigaConcluir.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManObrigaConcluir.Name = "CBPedidosManObrigaConcluir"
        Me.CBPedidosManObrigaConcluir.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManObrigaConcluir.Size = New System.Drawing.Size(538, 25)
        Me.CBPedidosManObrigaConcluir.TabIndex = 1
        Me.CBPedidosManObrigaConcluir.Text = "Obriga a concluir Pedidos Manutenção antes de efetuar um novo Pedido"
        Me.CBPedidosManObrigaConcluir.UseVisualStyleBackColor = True
        '
        'CBPedidosManGrauSatisf
        '
        Me.CBPedidosManGrauSatisf.AutoSize = True
        Me.TBLPedidosMan05.SetColumnSpan(Me.CBPedidosManGrauSatisf, 2)
        Me.CBPedidosManGrauSatisf.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManGrauSatisf.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosManGrauSatisf.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManGrauSatisf.Name = "CBPedidosManGrauSatisf"
        Me.CBPedidosManGrauSatisf.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManGrauSatisf.Size = New System.Drawing.Size(594, 25)
        Me.CBPedidosManGrauSatisf.TabIndex = 0
        Me.CBPedidosManGrauSatisf.Text = "Pedidos só podem ser concluídos após avaliação Grau Satisfação pelo solicitante"
        Me.CBPedidosManGrauSatisf.UseVisualStyleBackColor = True
        '
        'TBLTrabalhos
        '
        Me.TBLTrabalhos.AutoSize = True
        Me.TBLTrabalhos.ColumnCount = 1
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosOTEncerrar, 0, 7)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosAlarmeLaranja, 0, 2)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosOT, 0, 0)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosAlarmeAmarelo, 0, 1)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosOTDatas, 0, 3)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosTemposExec, 0, 4)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosOTTerminar, 0, 6)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosTitulo, 0, 5)
        Me.TBLTrabalhos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhos.Location = New System.Drawing.Point(0, 1880)
        Me.TBLTrabalhos.Name = "TBLTrabalhos"
        Me.TBLTrabalhos.RowCount = 8
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.Size = New System.Drawing.Size(635, 1168)
        Me.TBLTrabalhos.TabIndex = 4
        '
        'TBLTrabalhosOTEncerrar
        '
        Me.TBLTrabalhosOTEncerrar.AutoSize = True
        Me.TBLTrabalhosOTEncerrar.ColumnCount = 3
        Me.TBLTrabalhosOTEncerrar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 460.0!))
        Me.TBLTrabalhosOTEncerrar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLTrabalhosOTEncerrar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLTrabalhosOTEncerrar.Controls.Add(Me.LBOTEncerrarDias, 2, 1)
        Me.TBLTrabalhosOTEncerrar.Controls.Add(Me.OTEncerrarDias, 1, 1)
        Me.TBLTrabalhosOTEncerrar.Controls.Add(Me.CBOTEncerrar, 0, 1)
        Me.TBLTrabalhosOTEncerrar.Controls.Add(Me.LBOTEncerrar, 0, 0)
        Me.TBLTrabalhosOTEncerrar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosOTEncerrar.Location = New System.Drawing.Point(3, 1085)
        Me.TBLTrabalhosOTEncerrar.Name = "TBLTrabalhosOTEncerrar"
        Me.TBLTrabalhosOTEncerrar.RowCount = 2
        Me.TBLTrabalhosOTEncerrar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTEncerrar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTEncerrar.Size = New System.Drawing.Size(629, 80)
        Me.TBLTrabalhosOTEncerrar.TabIndex = 6
        '
        'LBOTEncerrarDias
        '
        Me.LBOTEncerrarDias.BackColor = System.Drawing.Color.White
        Me.LBOTEncerrarDias.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTEncerrarDias.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTEncerrarDias.Location = New System.Drawing.Point(543, 40)
        Me.LBOTEncerrarDias.Name = "LBOTEncerrarDias"
        Me.LBOTEncerrarDias.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTEncerrarDias.Size = New System.Drawing.Size(83, 40)
        Me.LBOTEncerrarDias.TabIndex = 3
        Me.LBOTEncerrarDias.Text = "Dias"
        Me.LBOTEncerrarDias.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OTEncerrarDias
        '
        Me.OTEncerrarDias.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTEncerrarDias.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTEncerrarDias.Location = New System.Drawing.Point(475, 48)
        Me.OTEncerrarDias.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTEncerrarDias.MaxLength = 2
        Me.OTEncerrarDias.Name = "OTEncerrarDias"
        Me.OTEncerrarDias.Size = New System.Drawing.Size(55, 25)
        Me.OTEncerrarDias.TabIndex = 2
        Me.OTEncerrarDias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBOTEncerrar
        '
        Me.CBOTEncerrar.AutoSize = True
        Me.CBOTEncerrar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTEncerrar.Location = New System.Drawing.Point(10, 50)
        Me.CBOTEncerrar.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTEncerrar.Name = "CBOTEncerrar"
        Me.CBOTEncerrar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTEncerrar.Size = New System.Drawing.Size(378, 25)
        Me.CBOTEncerrar.TabIndex = 1
        Me.CBOTEncerrar.Text = "Encerrar automaticamente Ordens Trabalho após"
        Me.CBOTEncerrar.UseVisualStyleBackColor = True
        '
        'LBOTEncerrar
        '
        Me.LBOTEncerrar.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosOTEncerrar.SetColumnSpan(Me.LBOTEncerrar, 5)
        Me.LBOTEncerrar.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTEncerrar.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTEncerrar.Location = New System.Drawing.Point(3, 0)
        Me.LBOTEncerrar.Name = "LBOTEncerrar"
        Me.LBOTEncerrar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTEncerrar.Size = New System.Drawing.Size(623, 40)
        Me.LBOTEncerrar.TabIndex = 0
        Me.LBOTEncerrar.Text = "Encerrar OT"
        Me.LBOTEncerrar.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLTrabalhosAlarmeLaranja
        '
        Me.TBLTrabalhosAlarmeLaranja.AutoSize = True
        Me.TBLTrabalhosAlarmeLaranja.ColumnCount = 3
        Me.TBLTrabalhosAlarmeLaranja.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosAlarmeLaranja.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLTrabalhosAlarmeLaranja.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.LBOTAlarmeNaoSistematicasUNLaranja, 2, 2)
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.CBOTAlarmeSistematicasUNLaranja, 2, 1)
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.OTAlarmeNaoSistematicasLaranja, 1, 2)
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.OTAlarmeSistematicasLaranja, 1, 1)
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.LBOTAlarmeNaoSistematicasLaranja, 0, 2)
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.LBOTAlarmeSistematicasLaranja, 0, 1)
        Me.TBLTrabalhosAlarmeLaranja.Controls.Add(Me.LBOTAlarmeTrabalhosLaranja, 0, 0)
        Me.TBLTrabalhosAlarmeLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosAlarmeLaranja.Location = New System.Drawing.Point(3, 255)
        Me.TBLTrabalhosAlarmeLaranja.Name = "TBLTrabalhosAlarmeLaranja"
        Me.TBLTrabalhosAlarmeLaranja.RowCount = 3
        Me.TBLTrabalhosAlarmeLaranja.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosAlarmeLaranja.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosAlarmeLaranja.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosAlarmeLaranja.Size = New System.Drawing.Size(629, 120)
        Me.TBLTrabalhosAlarmeLaranja.TabIndex = 2
        '
        'LBOTAlarmeNaoSistematicasUNLaranja
        '
        Me.LBOTAlarmeNaoSistematicasUNLaranja.BackColor = System.Drawing.Color.White
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Location = New System.Drawing.Point(283, 80)
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Name = "LBOTAlarmeNaoSistematicasUNLaranja"
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Size = New System.Drawing.Size(343, 40)
        Me.LBOTAlarmeNaoSistematicasUNLaranja.TabIndex = 6
        Me.LBOTAlarmeNaoSistematicasUNLaranja.Text = "Dias"
        Me.LBOTAlarmeNaoSistematicasUNLaranja.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBOTAlarmeSistematicasUNLaranja
        '
        Me.CBOTAlarmeSistematicasUNLaranja.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBOTAlarmeSistematicasUNLaranja.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBOTAlarmeSistematicasUNLaranja.FormattingEnabled = True
        Me.CBOTAlarmeSistematicasUNLaranja.Location = New System.Drawing.Point(295, 48)
        Me.CBOTAlarmeSistematicasUNLaranja.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBOTAlarmeSistematicasUNLaranja.Name = "CBOTAlarmeSistematicasUNLaranja"
        Me.CBOTAlarmeSistematicasUNLaranja.Size = New System.Drawing.Size(170, 25)
        Me.CBOTAlarmeSistematicasUNLaranja.TabIndex = 3
        '
        'OTAlarmeNaoSistematicasLaranja
        '
        Me.OTAlarmeNaoSistematicasLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTAlarmeNaoSistematicasLaranja.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTAlarmeNaoSistematicasLaranja.Location = New System.Drawing.Point(215, 88)
        Me.OTAlarmeNaoSistematicasLaranja.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTAlarmeNaoSistematicasLaranja.MaxLength = 3
        Me.OTAlarmeNaoSistematicasLaranja.Name = "OTAlarmeNaoSistematicasLaranja"
        Me.OTAlarmeNaoSistematicasLaranja.Size = New System.Drawing.Size(55, 25)
        Me.OTAlarmeNaoSistematicasLaranja.TabIndex = 5
        Me.OTAlarmeNaoSistematicasLaranja.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OTAlarmeSistematicasLaranja
        '
        Me.OTAlarmeSistematicasLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTAlarmeSistematicasLaranja.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTAlarmeSistematicasLaranja.Location = New System.Drawing.Point(215, 48)
        Me.OTAlarmeSistematicasLaranja.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTAlarmeSistematicasLaranja.MaxLength = 3
        Me.OTAlarmeSistematicasLaranja.Name = "OTAlarmeSistematicasLaranja"
        Me.OTAlarmeSistematicasLaranja.Size = New System.Drawing.Size(55, 25)
        Me.OTAlarmeSistematicasLaranja.TabIndex = 2
        Me.OTAlarmeSistematicasLaranja.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBOTAlarmeNaoSistematicasLaranja
        '
        Me.LBOTAlarmeNaoSistematicasLaranja.BackColor = System.Drawing.Color.White
        Me.LBOTAlarmeNaoSistematicasLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeNaoSistematicasLaranja.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeNaoSistematicasLaranja.Location = New System.Drawing.Point(3, 80)
        Me.LBOTAlarmeNaoSistematicasLaranja.Name = "LBOTAlarmeNaoSistematicasLaranja"
        Me.LBOTAlarmeNaoSistematicasLaranja.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeNaoSistematicasLaranja.Size = New System.Drawing.Size(194, 40)
        Me.LBOTAlarmeNaoSistematicasLaranja.TabIndex = 4
        Me.LBOTAlarmeNaoSistematicasLaranja.Text = "Não Sistemáticas"
        Me.LBOTAlarmeNaoSistematicasLaranja.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBOTAlarmeSistematicasLaranja
        '
        Me.LBOTAlarmeSistematicasLaranja.BackColor = System.Drawing.Color.White
        Me.LBOTAlarmeSistematicasLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeSistematicasLaranja.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeSistematicasLaranja.Location = New System.Drawing.Point(3, 40)
        Me.LBOTAlarmeSistematicasLaranja.Name = "LBOTAlarmeSistematicasLaranja"
        Me.LBOTAlarmeSistematicasLaranja.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeSistematicasLaranja.Size = New System.Drawing.Size(194, 40)
        Me.LBOTAlarmeSistematicasLaranja.TabIndex = 1
        Me.LBOTAlarmeSistematicasLaranja.Text = "Sistemáticas"
        Me.LBOTAlarmeSistematicasLaranja.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBOTAlarmeTrabalhosLaranja
        '
        Me.LBOTAlarmeTrabalhosLaranja.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosAlarmeLaranja.SetColumnSpan(Me.LBOTAlarmeTrabalhosLaranja, 5)
        Me.LBOTAlarmeTrabalhosLaranja.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeTrabalhosLaranja.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeTrabalhosLaranja.Location = New System.Drawing.Point(3, 0)
        Me.LBOTAlarmeTrabalhosLaranja.Name = "LBOTAlarmeTrabalhosLaranja"
        Me.LBOTAlarmeTrabalhosLaranja.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeTrabalhosLaranja.Size = New System.Drawing.Size(623, 40)
        Me.LBOTAlarmeTrabalhosLaranja.TabIndex = 0
        Me.LBOTAlarmeTrabalhosLaranja.Text = "Alarme Trabalhos Laranja"
        Me.LBOTAlarmeTrabalhosLaranja.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLTrabalhosOT
        '
        Me.TBLTrabalhosOT.AutoSize = True
        Me.TBLTrabalhosOT.ColumnCount = 1
        Me.TBLTrabalhosOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhosOT.Controls.Add(Me.CBOTRegProgramado, 0, 2)
        Me.TBLTrabalhosOT.Controls.Add(Me.CBOTBloquearCodOT, 0, 1)
        Me.TBLTrabalhosOT.Controls.Add(Me.CBOTPrefixo, 0, 0)
        Me.TBLTrabalhosOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosOT.Location = New System.Drawing.Point(3, 3)
        Me.TBLTrabalhosOT.Name = "TBLTrabalhosOT"
        Me.TBLTrabalhosOT.RowCount = 3
        Me.TBLTrabalhosOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOT.Size = New System.Drawing.Size(629, 120)
        Me.TBLTrabalhosOT.TabIndex = 0
        '
        'CBOTRegProgramado
        '
        Me.CBOTRegProgramado.AutoSize = True
        Me.CBOTRegProgramado.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTRegProgramado.Location = New System.Drawing.Point(10, 90)
        Me.CBOTRegProgramado.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTRegProgramado.Name = "CBOTRegProgramado"
        Me.CBOTRegProgramado.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTRegProgramado.Size = New System.Drawing.Size(337, 25)
        Me.CBOTRegProgramado.TabIndex = 2
        Me.CBOTRegProgramado.Text = "Visualizar Registo Programado na listagem"
        Me.CBOTRegProgramado.UseVisualStyleBackColor = True
        '
        'CBOTBloquearCodOT
        '
        Me.CBOTBloquearCodOT.AutoSize = True
        Me.CBOTBloquearCodOT.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTBloquearCodOT.Location = New System.Drawing.Point(10, 50)
        Me.CBOTBloquearCodOT.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTBloquearCodOT.Name = "CBOTBloquearCodOT"
        Me.CBOTBloquearCodOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTBloquearCodOT.Size = New System.Drawing.Size(186, 25)
        Me.CBOTBloquearCodOT.TabIndex = 1
        Me.CBOTBloquearCodOT.Text = "Bloquear Número OT"
        Me.CBOTBloquearCodOT.UseVisualStyleBackColor = True
        '
        'CBOTPrefixo
        '
        Me.CBOTPrefixo.AutoSize = True
        Me.CBOTPrefixo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTPrefixo.Location = New System.Drawing.Point(10, 10)
        Me.CBOTPrefixo.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTPrefixo.Name = "CBOTPrefixo"
        Me.CBOTPrefixo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTPrefixo.Size = New System.Drawing.Size(342, 25)
        Me.CBOTPrefixo.TabIndex = 0
        Me.CBOTPrefixo.Text = "Associar prefixo alfanumérico ao Código OT"
        Me.CBOTPrefixo.UseVisualStyleBackColor = True
        '
        'TBLTrabalhosAlarmeAmarelo
        '
        Me.TBLTrabalhosAlarmeAmarelo.AutoSize = True
        Me.TBLTrabalhosAlarmeAmarelo.ColumnCount = 3
        Me.TBLTrabalhosAlarmeAmarelo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosAlarmeAmarelo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLTrabalhosAlarmeAmarelo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.LBOTAlarmeNaoSistematicasUNAmarelo, 2, 2)
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.CBOTAlarmeSistematicasUNAmarelo, 2, 1)
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.OTAlarmeNaoSistematicasAmarelo, 1, 2)
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.OTAlarmeSistematicasAmarelo, 1, 1)
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.LBOTAlarmeNaoSistematicasAmarelo, 0, 2)
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.LBOTAlarmeSistematicasAmarelo, 0, 1)
        Me.TBLTrabalhosAlarmeAmarelo.Controls.Add(Me.LBOTAlarmeTrabalhosAmarelo, 0, 0)
        Me.TBLTrabalhosAlarmeAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosAlarmeAmarelo.Location = New System.Drawing.Point(3, 129)
        Me.TBLTrabalhosAlarmeAmarelo.Name = "TBLTrabalhosAlarmeAmarelo"
        Me.TBLTrabalhosAlarmeAmarelo.RowCount = 3
        Me.TBLTrabalhosAlarmeAmarelo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosAlarmeAmarelo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosAlarmeAmarelo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosAlarmeAmarelo.Size = New System.Drawing.Size(629, 120)
        Me.TBLTrabalhosAlarmeAmarelo.TabIndex = 1
        '
        'LBOTAlarmeNaoSistematicasUNAmarelo
        '
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.BackColor = System.Drawing.Color.White
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Location = New System.Drawing.Point(283, 80)
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Name = "LBOTAlarmeNaoSistematicasUNAmarelo"
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Size = New System.Drawing.Size(343, 40)
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.TabIndex = 6
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.Text = "Dias"
        Me.LBOTAlarmeNaoSistematicasUNAmarelo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBOTAlarmeSistematicasUNAmarelo
        '
        Me.CBOTAlarmeSistematicasUNAmarelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBOTAlarmeSistematicasUNAmarelo.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBOTAlarmeSistematicasUNAmarelo.FormattingEnabled = True
        Me.CBOTAlarmeSistematicasUNAmarelo.Location = New System.Drawing.Point(295, 48)
        Me.CBOTAlarmeSistematicasUNAmarelo.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBOTAlarmeSistematicasUNAmarelo.Name = "CBOTAlarmeSistematicasUNAmarelo"
        Me.CBOTAlarmeSistematicasUNAmarelo.Size = New System.Drawing.Size(170, 25)
        Me.CBOTAlarmeSistematicasUNAmarelo.TabIndex = 3
        '
        'OTAlarmeNaoSistematicasAmarelo
        '
        Me.OTAlarmeNaoSistematicasAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTAlarmeNaoSistematicasAmarelo.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTAlarmeNaoSistematicasAmarelo.Location = New System.Drawing.Point(215, 88)
        Me.OTAlarmeNaoSistematicasAmarelo.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTAlarmeNaoSistematicasAmarelo.MaxLength = 3
        Me.OTAlarmeNaoSistematicasAmarelo.Name = "OTAlarmeNaoSistematicasAmarelo"
        Me.OTAlarmeNaoSistematicasAmarelo.Size = New System.Drawing.Size(55, 25)
        Me.OTAlarmeNaoSistematicasAmarelo.TabIndex = 5
        Me.OTAlarmeNaoSistematicasAmarelo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OTAlarmeSistematicasAmarelo
        '
        Me.OTAlarmeSistematicasAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTAlarmeSistematicasAmarelo.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTAlarmeSistematicasAmarelo.Location = New System.Drawing.Point(215, 48)
        Me.OTAlarmeSistematicasAmarelo.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTAlarmeSistematicasAmarelo.MaxLength = 3
        Me.OTAlarmeSistematicasAmarelo.Name = "OTAlarmeSistematicasAmarelo"
        Me.OTAlarmeSistematicasAmarelo.Size = New System.Drawing.Size(55, 25)
        Me.OTAlarmeSistematicasAmarelo.TabIndex = 2
        Me.OTAlarmeSistematicasAmarelo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBOTAlarmeNaoSistematicasAmarelo
        '
        Me.LBOTAlarmeNaoSistematicasAmarelo.BackColor = System.Drawing.Color.White
        Me.LBOTAlarmeNaoSistematicasAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeNaoSistematicasAmarelo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeNaoSistematicasAmarelo.Location = New System.Drawing.Point(3, 80)
        Me.LBOTAlarmeNaoSistematicasAmarelo.Name = "LBOTAlarmeNaoSistematicasAmarelo"
        Me.LBOTAlarmeNaoSistematicasAmarelo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeNaoSistematicasAmarelo.Size = New System.Drawing.Size(194, 40)
        Me.LBOTAlarmeNaoSistematicasAmarelo.TabIndex = 4
        Me.LBOTAlarmeNaoSistematicasAmarelo.Text = "Não Sistemáticas"
        Me.LBOTAlarmeNaoSistematicasAmarelo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBOTAlarmeSistematicasAmarelo
        '
        Me.LBOTAlarmeSistematicasAmarelo.BackColor = System.Drawing.Color.White
        Me.LBOTAlarmeSistematicasAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeSistematicasAmarelo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeSistematicasAmarelo.Location = New System.Drawing.Point(3, 40)
        Me.LBOTAlarmeSistematicasAmarelo.Name = "LBOTAlarmeSistematicasAmarelo"
        Me.LBOTAlarmeSistematicasAmarelo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeSistematicasAmarelo.Size = New System.Drawing.Size(194, 40)
        Me.LBOTAlarmeSistematicasAmarelo.TabIndex = 1
        Me.LBOTAlarmeSistematicasAmarelo.Text = "Sistemáticas"
        Me.LBOTAlarmeSistematicasAmarelo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBOTAlarmeTrabalhosAmarelo
        '
        Me.LBOTAlarmeTrabalhosAmarelo.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosAlarmeAmarelo.SetColumnSpan(Me.LBOTAlarmeTrabalhosAmarelo, 5)
        Me.LBOTAlarmeTrabalhosAmarelo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTAlarmeTrabalhosAmarelo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTAlarmeTrabalhosAmarelo.Location = New System.Drawing.Point(3, 0)
        Me.LBOTAlarmeTrabalhosAmarelo.Name = "LBOTAlarmeTrabalhosAmarelo"
        Me.LBOTAlarmeTrabalhosAmarelo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTAlarmeTrabalhosAmarelo.Size = New System.Drawing.Size(623, 40)
        Me.LBOTAlarmeTrabalhosAmarelo.TabIndex = 0
        Me.LBOTAlarmeTrabalhosAmarelo.Text = "Alarme Trabalhos Amarelos"
        Me.LBOTAlarmeTrabalhosAmarelo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLTrabalhosOTDatas
        '
        Me.TBLTrabalhosOTDatas.AutoSize = True
        Me.TBLTrabalhosOTDatas.ColumnCount = 2
        Me.TBLTrabalhosOTDatas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 280.0!))
        Me.TBLTrabalhosOTDatas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.CBOTDataEmissao, 0, 2)
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.CBOTDataEncerramento, 0, 4)
    End Sub

End Class
