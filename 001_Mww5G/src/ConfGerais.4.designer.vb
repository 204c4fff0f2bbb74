Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.CBDataEmissao, 2, 1)
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.CBDataReg, 1, 3)
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.LBDataEmissao, 0, 1)
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.LBDataReg, 0, 3)
        Me.TBLTrabalhosOTDatas.Controls.Add(Me.LBDataOT, 0, 0)
        Me.TBLTrabalhosOTDatas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosOTDatas.Location = New System.Drawing.Point(3, 381)
        Me.TBLTrabalhosOTDatas.Name = "TBLTrabalhosOTDatas"
        Me.TBLTrabalhosOTDatas.RowCount = 5
        Me.TBLTrabalhosOTDatas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTDatas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTDatas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTDatas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTDatas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTDatas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosOTDatas.Size = New System.Drawing.Size(629, 200)
        Me.TBLTrabalhosOTDatas.TabIndex = 3
        '
        'CBOTDataEmissao
        '
        Me.CBOTDataEmissao.AutoSize = True
        Me.TBLTrabalhosOTDatas.SetColumnSpan(Me.CBOTDataEmissao, 2)
        Me.CBOTDataEmissao.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTDataEmissao.Location = New System.Drawing.Point(10, 90)
        Me.CBOTDataEmissao.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTDataEmissao.Name = "CBOTDataEmissao"
        Me.CBOTDataEmissao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTDataEmissao.Size = New System.Drawing.Size(236, 25)
        Me.CBOTDataEmissao.TabIndex = 3
        Me.CBOTDataEmissao.Text = "Data Início pode ser alterada"
        Me.CBOTDataEmissao.UseVisualStyleBackColor = True
        '
        'CBOTDataEncerramento
        '
        Me.CBOTDataEncerramento.AutoSize = True
        Me.TBLTrabalhosOTDatas.SetColumnSpan(Me.CBOTDataEncerramento, 2)
        Me.CBOTDataEncerramento.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTDataEncerramento.Location = New System.Drawing.Point(10, 170)
        Me.CBOTDataEncerramento.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTDataEncerramento.Name = "CBOTDataEncerramento"
        Me.CBOTDataEncerramento.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTDataEncerramento.Size = New System.Drawing.Size(296, 25)
        Me.CBOTDataEncerramento.TabIndex = 6
        Me.CBOTDataEncerramento.Text = "Data Encerramento pode ser alterada"
        Me.CBOTDataEncerramento.UseVisualStyleBackColor = True
        '
        'CBDataEmissao
        '
        Me.CBDataEmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBDataEmissao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBDataEmissao.FormattingEnabled = True
        Me.CBDataEmissao.Location = New System.Drawing.Point(295, 48)
        Me.CBDataEmissao.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBDataEmissao.Name = "CBDataEmissao"
        Me.CBDataEmissao.Size = New System.Drawing.Size(170, 25)
        Me.CBDataEmissao.TabIndex = 2
        '
        'CBDataReg
        '
        Me.CBDataReg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBDataReg.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBDataReg.FormattingEnabled = True
        Me.CBDataReg.Location = New System.Drawing.Point(295, 128)
        Me.CBDataReg.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBDataReg.Name = "CBDataReg"
        Me.CBDataReg.Size = New System.Drawing.Size(170, 25)
        Me.CBDataReg.TabIndex = 5
        '
        'LBDataEmissao
        '
        Me.LBDataEmissao.BackColor = System.Drawing.Color.White
        Me.LBDataEmissao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataEmissao.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEmissao.Location = New System.Drawing.Point(3, 40)
        Me.LBDataEmissao.Name = "LBDataEmissao"
        Me.LBDataEmissao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBDataEmissao.Size = New System.Drawing.Size(274, 40)
        Me.LBDataEmissao.TabIndex = 1
        Me.LBDataEmissao.Text = "Data Emissão é igual"
        Me.LBDataEmissao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDataReg
        '
        Me.LBDataReg.BackColor = System.Drawing.Color.White
        Me.LBDataReg.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataReg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataReg.Location = New System.Drawing.Point(3, 120)
        Me.LBDataReg.Name = "LBDataReg"
        Me.LBDataReg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBDataReg.Size = New System.Drawing.Size(274, 40)
        Me.LBDataReg.TabIndex = 4
        Me.LBDataReg.Text = "Data Reg. são iguais a"
        Me.LBDataReg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDataOT
        '
        Me.LBDataOT.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosOTDatas.SetColumnSpan(Me.LBDataOT, 5)
        Me.LBDataOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataOT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataOT.Location = New System.Drawing.Point(3, 0)
        Me.LBDataOT.Name = "LBDataOT"
        Me.LBDataOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBDataOT.Size = New System.Drawing.Size(623, 40)
        Me.LBDataOT.TabIndex = 0
        Me.LBDataOT.Text = "Datas"
        Me.LBDataOT.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLTrabalhosTemposExec
        '
        Me.TBLTrabalhosTemposExec.AutoSize = True
        Me.TBLTrabalhosTemposExec.ColumnCount = 3
        Me.TBLTrabalhosTemposExec.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosTemposExec.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLTrabalhosTemposExec.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTNormalH, 2, 4)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTUrgenteH, 2, 3)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTPrioritarioH, 2, 2)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTCriticoH, 2, 1)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.OTNormal, 1, 4)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.OTUrgente, 1, 3)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.OTPrioritario, 1, 2)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.OTCritico, 1, 1)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTPrioritario, 0, 2)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTNormal, 0, 4)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTUrgente, 0, 3)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBOTCritico, 0, 1)
        Me.TBLTrabalhosTemposExec.Controls.Add(Me.LBTemposExec, 0, 0)
        Me.TBLTrabalhosTemposExec.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosTemposExec.Location = New System.Drawing.Point(3, 587)
        Me.TBLTrabalhosTemposExec.Name = "TBLTrabalhosTemposExec"
        Me.TBLTrabalhosTemposExec.RowCount = 5
        Me.TBLTrabalhosTemposExec.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTemposExec.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTemposExec.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTemposExec.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTemposExec.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTemposExec.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosTemposExec.Size = New System.Drawing.Size(629, 200)
        Me.TBLTrabalhosTemposExec.TabIndex = 4
        '
        'LBOTNormalH
        '
        Me.LBOTNormalH.BackColor = System.Drawing.Color.White
        Me.LBOTNormalH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTNormalH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTNormalH.Location = New System.Drawing.Point(283, 160)
        Me.LBOTNormalH.Name = "LBOTNormalH"
        Me.LBOTNormalH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTNormalH.Size = New System.Drawing.Size(343, 40)
        Me.LBOTNormalH.TabIndex = 12
        Me.LBOTNormalH.Text = "Horas"
        Me.LBOTNormalH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBOTUrgenteH
        '
        Me.LBOTUrgenteH.BackColor = System.Drawing.Color.White
        Me.LBOTUrgenteH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTUrgenteH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTUrgenteH.Location = New System.Drawing.Point(283, 120)
        Me.LBOTUrgenteH.Name = "LBOTUrgenteH"
        Me.LBOTUrgenteH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTUrgenteH.Size = New System.Drawing.Size(343, 40)
        Me.LBOTUrgenteH.TabIndex = 9
        Me.LBOTUrgenteH.Text = "Horas"
        Me.LBOTUrgenteH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBOTPrioritarioH
        '
        Me.LBOTPrioritarioH.BackColor = System.Drawing.Color.White
        Me.LBOTPrioritarioH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTPrioritarioH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTPrioritarioH.Location = New System.Drawing.Point(283, 80)
        Me.LBOTPrioritarioH.Name = "LBOTPrioritarioH"
        Me.LBOTPrioritarioH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTPrioritarioH.Size = New System.Drawing.Size(343, 40)
        Me.LBOTPrioritarioH.TabIndex = 6
        Me.LBOTPrioritarioH.Text = "Horas"
        Me.LBOTPrioritarioH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBOTCriticoH
        '
        Me.LBOTCriticoH.BackColor = System.Drawing.Color.White
        Me.LBOTCriticoH.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTCriticoH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTCriticoH.Location = New System.Drawing.Point(283, 40)
        Me.LBOTCriticoH.Name = "LBOTCriticoH"
        Me.LBOTCriticoH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTCriticoH.Size = New System.Drawing.Size(343, 40)
        Me.LBOTCriticoH.TabIndex = 3
        Me.LBOTCriticoH.Text = "Horas"
        Me.LBOTCriticoH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OTNormal
        '
        Me.OTNormal.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTNormal.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTNormal.Location = New System.Drawing.Point(215, 168)
        Me.OTNormal.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTNormal.MaxLength = 3
        Me.OTNormal.Name = "OTNormal"
        Me.OTNormal.Size = New System.Drawing.Size(55, 25)
        Me.OTNormal.TabIndex = 11
        Me.OTNormal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OTUrgente
        '
        Me.OTUrgente.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTUrgente.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTUrgente.Location = New System.Drawing.Point(215, 128)
        Me.OTUrgente.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTUrgente.MaxLength = 3
        Me.OTUrgente.Name = "OTUrgente"
        Me.OTUrgente.Size = New System.Drawing.Size(55, 25)
        Me.OTUrgente.TabIndex = 8
        Me.OTUrgente.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OTPrioritario
        '
        Me.OTPrioritario.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTPrioritario.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTPrioritario.Location = New System.Drawing.Point(215, 88)
        Me.OTPrioritario.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTPrioritario.MaxLength = 3
        Me.OTPrioritario.Name = "OTPrioritario"
        Me.OTPrioritario.Size = New System.Drawing.Size(55, 25)
        Me.OTPrioritario.TabIndex = 5
        Me.OTPrioritario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OTCritico
        '
        Me.OTCritico.Dock = System.Windows.Forms.DockStyle.Top
        Me.OTCritico.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.OTCritico.Location = New System.Drawing.Point(215, 48)
        Me.OTCritico.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.OTCritico.MaxLength = 3
        Me.OTCritico.Name = "OTCritico"
        Me.OTCritico.Size = New System.Drawing.Size(55, 25)
        Me.OTCritico.TabIndex = 2
        Me.OTCritico.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBOTPrioritario
        '
        Me.LBOTPrioritario.BackColor = System.Drawing.Color.White
        Me.LBOTPrioritario.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTPrioritario.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTPrioritario.Location = New System.Drawing.Point(3, 80)
        Me.LBOTPrioritario.Name = "LBOTPrioritario"
        Me.LBOTPrioritario.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTPrioritario.Size = New System.Drawing.Size(194, 40)
        Me.LBOTPrioritario.TabIndex = 4
        Me.LBOTPrioritario.Text = "Prioritário"
        Me.LBOTPrioritario.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBOTNormal
        '
        Me.LBOTNormal.BackColor = System.Drawing.Color.White
        Me.LBOTNormal.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTNormal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTNormal.Location = New System.Drawing.Point(3, 160)
        Me.LBOTNormal.Name = "LBOTNormal"
        Me.LBOTNormal.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTNormal.Size = New System.Drawing.Size(194, 40)
        Me.LBOTNormal.TabIndex = 10
        Me.LBOTNormal.Text = "Normal"
        Me.LBOTNormal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBOTUrgente
        '
        Me.LBOTUrgente.BackColor = System.Drawing.Color.White
        Me.LBOTUrgente.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTUrgente.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTUrgente.Location = New System.Drawing.Point(3, 120)
        Me.LBOTUrgente.Name = "LBOTUrgente"
        Me.LBOTUrgente.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTUrgente.Size = New System.Drawing.Size(194, 40)
        Me.LBOTUrgente.TabIndex = 7
        Me.LBOTUrgente.Text = "Urgente"
        Me.LBOTUrgente.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBOTCritico
        '
        Me.LBOTCritico.BackColor = System.Drawing.Color.White
        Me.LBOTCritico.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTCritico.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTCritico.Location = New System.Drawing.Point(3, 40)
        Me.LBOTCritico.Name = "LBOTCritico"
        Me.LBOTCritico.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTCritico.Size = New System.Drawing.Size(194, 40)
        Me.LBOTCritico.TabIndex = 1
        Me.LBOTCritico.Text = "Crítico"
        Me.LBOTCritico.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBTemposExec
        '
        Me.LBTemposExec.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosTemposExec.SetColumnSpan(Me.LBTemposExec, 5)
        Me.LBTemposExec.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTemposExec.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTemposExec.Location = New System.Drawing.Point(3, 0)
        Me.LBTemposExec.Name = "LBTemposExec"
        Me.LBTemposExec.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBTemposExec.Size = New System.Drawing.Size(623, 40)
        Me.LBTemposExec.TabIndex = 0
        Me.LBTemposExec.Text = "Tempos Execução"
        Me.LBTemposExec.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLTrabalhosOTTerminar
        '
        Me.TBLTrabalhosOTTerminar.AutoSize = True
        Me.TBLTrabalhosOTTerminar.ColumnCount = 1
        Me.TBLTrabalhosOTTerminar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.CBOTRegFunc, 0, 2)
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.CBOTRegFuncSug, 0, 1)
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.LBTerminarOT, 0, 0)
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.CBOTFuncSist, 0, 3)
        Me.TBLTrabalhosOTTerminar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosOTTerminar.Location = New System.Drawing.Point(3, 919)
        Me.TBLTrabalhosOTTerminar.Name = "TBLTrabalhosOTTerminar"
        Me.TBLTrabalhosOTTerminar.RowCount = 4
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosOTTerminar.Size = New System.Drawing.Size(629, 160)
        Me.TBLTrabalhosOTTerminar.TabIndex = 5
        '
        'CBOTRegFunc
        '
        Me.CBOTRegFunc.AutoSize = True
        Me.TBLTrabalhosOTTerminar.SetColumnSpan(Me.CBOTRegFunc, 2)
        Me.CBOTRegFunc.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTRegFunc.Location = New System.Drawing.Point(10, 90)
        Me.CBOTRegFunc.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTRegFunc.Name = "CBOTRegFunc"
        Me.CBOTRegFunc.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTRegFunc.Size = New System.Drawing.Size(350, 25)
        Me.CBOTRegFunc.TabIndex = 2
        Me.CBOTRegFunc.Text = "Criar Registo Funcionamento ao Terminar OT"
        Me.CBOTRegFunc.UseVisualStyleBackColor = True
        '
        'CBOTRegFuncSug
        '
        Me.CBOTRegFuncSug.AutoSize = True
        Me.TBLTrabalhosOTTerminar.SetColumnSpan(Me.CBOTRegFuncSug, 2)
        Me.CBOTRegFuncSug.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTRegFuncSug.Location = New System.Drawing.Point(10, 50)
        Me.CBOTRegFuncSug.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTRegFuncSug.Name = "CBOTRegFuncSug"
        Me.CBOTRegFuncSug.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTRegFuncSug.Size = New System.Drawing.Size(361, 25)
        Me.CBOTRegFuncSug.TabIndex = 1
        Me.CBOTRegFuncSug.Text = "Sugerir Registo Funcionamento ao Teminar OT"
        Me.CBOTRegFuncSug.UseVisualStyleBackColor = True
        '
        'LBTerminarOT
        '
        Me.LBTerminarOT.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosOTTerminar.SetColumnSpan(Me.LBTerminarOT, 5)
        Me.LBTerminarOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTerminarOT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTerminarOT.Location = New System.Drawing.Point(3, 0)
        Me.LBTerminarOT.Name = "LBTerminarOT"
        Me.LBTerminarOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBTerminarOT.Size = New System.Drawing.Size(623, 40)
        Me.LBTerminarOT.TabIndex = 6
        Me.LBTerminarOT.Text = "Terminar OT"
        Me.LBTerminarOT.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBOTFuncSist
        '
        Me.CBOTFuncSist.AutoSize = True
        Me.TBLTrabalhosOTTerminar.SetColumnSpan(Me.CBOTFuncSist, 2)
        Me.CBOTFuncSist.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTFuncSist.Location = New System.Drawing.Point(10, 130)
        Me.CBOTFuncSist.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTFuncSist.Name = "CBOTFuncSist"
        Me.CBOTFuncSist.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTFuncSist.Size = New System.Drawing.Size(362, 25)
        Me.CBOTFuncSist.TabIndex = 3
        Me.CBOTFuncSist.Text = "Assumir Responsável da última OT Sistemática"
        Me.CBOTFuncSist.UseVisualStyleBackColor = True
        '
        'TBLTrabalhosTitulo
        '
        Me.TBLTrabalhosTitulo.AutoSize = True
        Me.TBLTrabalhosTitulo.ColumnCount = 1
        Me.TBLTrabalhosTitulo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLTrabalhosTitulo.Controls.Add(Me.RTBOTTitulo, 0, 2)
        Me.TBLTrabalhosTitulo.Controls.Add(Me.LBTituloOT, 0, 0)
        Me.TBLTrabalhosTitulo.Controls.Add(Me.CBOTTitulo, 0, 1)
        Me.TBLTrabalhosTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosTitulo.Location = New System.Drawing.Point(3, 793)
        Me.TBLTrabalhosTitulo.Name = "TBLTrabalhosTitulo"
        Me.TBLTrabalhosTitulo.RowCount = 3
        Me.TBLTrabalhosTitulo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTitulo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTitulo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosTitulo.Size = New System.Drawing.Size(629, 120)
        Me.TBLTrabalhosTitulo.TabIndex = 5
        '
        'RTBOTTitulo
        '
        Me.RTBOTTitulo.ContextMenuStrip = Me.CMOTTitulo
        Me.RTBOTTitulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTBOTTitulo.Location = New System.Drawing.Point(15, 88)
        Me.RTBOTTitulo.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.RTBOTTitulo.MaxLength = 255
        Me.RTBOTTitulo.Multiline = False
        Me.RTBOTTitulo.Name = "RTBOTTitulo"
        Me.RTBOTTitulo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RTBOTTitulo.Size = New System.Drawing.Size(600, 25)
        Me.RTBOTTitulo.TabIndex = 2
        Me.RTBOTTitulo.Text = ""
        '
        'CMOTTitulo
        '
        Me.CMOTTitulo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMOTTituloTipoTrabalho, Me.CMOTTituloSep1, Me.CMOTTituloCodObjeto, Me.CMOTTituloSep2, Me.CMOTTituloDscObjeto, Me.CMOTTituloSep3, Me.CMOTTituloUser01, Me.CMOTTituloSep4, Me.CMOTTituloUser02, Me.CMOTTituloSep5, Me.CMOTTituloOrgao, Me.CMOTTituloSep6, Me.CMOTTituloCausa, Me.CMOTTituloSep7, Me.CMOTTituloSintoma})
        Me.CMOTTitulo.Name = "CMOTTitulo"
        Me.CMOTTitulo.Size = New System.Drawing.Size(248, 222)
        '
        'CMOTTituloTipoTrabalho
        '
        Me.CMOTTituloTipoTrabalho.Name = "CMOTTituloTipoTrabalho"
        Me.CMOTTituloTipoTrabalho.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloTipoTrabalho.Text = "Tipo Trabalho [DscTipTrb]"
        '
        'CMOTTituloSep1
        '
        Me.CMOTTituloSep1.Name = "CMOTTituloSep1"
        Me.CMOTTituloSep1.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloCodObjeto
        '
        Me.CMOTTituloCodObjeto.Name = "CMOTTituloCodObjeto"
        Me.CMOTTituloCodObjeto.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloCodObjeto.Text = "Código Objecto [CodObjeto]"
        '
        'CMOTTituloSep2
        '
        Me.CMOTTituloSep2.Name = "CMOTTituloSep2"
        Me.CMOTTituloSep2.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloDscObjeto
        '
        Me.CMOTTituloDscObjeto.Name = "CMOTTituloDscObjeto"
        Me.CMOTTituloDscObjeto.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloDscObjeto.Text = "Descrição Objecto [DscObjeto]"
        '
        'CMOTTituloSep3
        '
        Me.CMOTTituloSep3.Name = "CMOTTituloSep3"
        Me.CMOTTituloSep3.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloUser01
        '
        Me.CMOTTituloUser01.Name = "CMOTTituloUser01"
        Me.CMOTTituloUser01.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloUser01.Text = "Cód. Utilizador N.º 01 [OTUser01]"
        '
        'CMOTTituloSep4
        '
        Me.CMOTTituloSep4.Name = "CMOTTituloSep4"
        Me.CMOTTituloSep4.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloUser02
        '
        Me.CMOTTituloUser02.Name = "CMOTTituloUser02"
        Me.CMOTTituloUser02.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloUser02.Text = "Cód. Utilizador N.º 02 [OTUser02]"
        '
        'CMOTTituloSep5
        '
        Me.CMOTTituloSep5.Name = "CMOTTituloSep5"
        Me.CMOTTituloSep5.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloOrgao
        '
        Me.CMOTTituloOrgao.Name = "CMOTTituloOrgao"
        Me.CMOTTituloOrgao.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloOrgao.Text = "Órgão [CodOrgao]"
        '
        'CMOTTituloSep6
        '
        Me.CMOTTituloSep6.Name = "CMOTTituloSep6"
        Me.CMOTTituloSep6.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloCausa
        '
        Me.CMOTTituloCausa.Name = "CMOTTituloCausa"
        Me.CMOTTituloCausa.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloCausa.Text = "Causa [DscCausa]"
        '
        'CMOTTituloSep7
        '
        Me.CMOTTituloSep7.Name = "CMOTTituloSep7"
        Me.CMOTTituloSep7.Size = New System.Drawing.Size(244, 6)
        '
        'CMOTTituloSintoma
        '
        Me.CMOTTituloSintoma.Name = "CMOTTituloSintoma"
        Me.CMOTTituloSintoma.Size = New System.Drawing.Size(247, 22)
        Me.CMOTTituloSintoma.Text = "Sintoma [DscSintom]"
        '
        'LBTituloOT
        '
        Me.LBTituloOT.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosTitulo.SetColumnSpan(Me.LBTituloOT, 5)
        Me.LBTituloOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTituloOT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTituloOT.Location = New System.Drawing.Point(3, 0)
        Me.LBTituloOT.Name = "LBTituloOT"
        Me.LBTituloOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBTituloOT.Size = New System.Drawing.Size(623, 40)
        Me.LBTituloOT.TabIndex = 0
        Me.LBTituloOT.Text = "Título OT"
        Me.LBTituloOT.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBOTTitulo
        '
        Me.CBOTTitulo.AutoSize = True
        Me.CBOTTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTTitulo.Location = New System.Drawing.Point(10, 50)
        Me.CBOTTitulo.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTTitulo.Name = "CBOTTitulo"
        Me.CBOTTitulo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTTitulo.Size = New System.Drawing.Size(414, 25)
        Me.CBOTTitulo.TabIndex = 1
        Me.CBOTTitulo.Text = "Título Ordem Trabalho é preenchido automaticamente"
        Me.CBOTTitulo.UseVisualStyleBackColor = True
        '
        'TBLParque
        '
        Me.TBLParque.AutoSize = True
        Me.TBLParque.ColumnCount = 1
        Me.TBLParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLParque.Controls.Add(Me.TBLParqueHorarios, 0, 0)
        Me.TBLParque.Controls.Add(Me.TBLParqueRAMO, 0, 1)
        Me.TBLParque.Controls.Add(Me.TBLParqueAnaliseABC, 0, 2)
        Me.TBLParque.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParque.Location = New System.Drawing.Point(0, 1502)
        Me.TBLParque.Name = "TBLParque"
        Me.TBLParque.RowCount = 3
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.Size = New System.Drawing.Size(635, 378)
        Me.TBLParque.TabIndex = 3
        '
        'TBLParqueHorarios
        '
        Me.TBLParqueHorarios.AutoSize = True
        Me.TBLParqueHorarios.ColumnCount = 5
        Me.TBLParqueHorarios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLParqueHorarios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLParqueHorarios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TBLParqueHorarios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TBLParqueHorarios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLParqueHorarios.Controls.Add(Me.HoraFimAlmoco, 3, 2)
        Me.TBLParqueHorarios.Controls.Add(Me.HoraInicioAlmoco, 2, 2)
        Me.TBLParqueHorarios.Controls.Add(Me.HoraFim, 2, 1)
        Me.TBLParqueHorarios.Controls.Add(Me.HoraInicio, 1, 1)
        Me.TBLParqueHorarios.Controls.Add(Me.CodHorTrab, 1, 0)
        Me.TBLParqueHorarios.Controls.Add(Me.LBPriAlmoco, 0, 2)
        Me.TBLParqueHorarios.Controls.Add(Me.LBPriTrabalho, 0, 1)
        Me.TBLParqueHorarios.Controls.Add(Me.HorTrab, 0, 0)
        Me.TBLParqueHorarios.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParqueHorarios.Location = New System.Drawing.Point(3, 3)
        Me.TBLParqueHorarios.Name = "TBLParqueHorarios"
        Me.TBLParqueHorarios.RowCount = 3
        Me.TBLParqueHorarios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueHorarios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueHorarios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueHorarios.Size = New System.Drawing.Size(629, 120)
        Me.TBLParqueHorarios.TabIndex = 0
        '
        'HoraFimAlmoco
        '
        Me.HoraFimAlmoco.AutoSize = True
        Me.HoraFimAlmoco.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.HoraFimAlmoco.Location = New System.Drawing.Point(255, 88)
        Me.HoraFimAlmoco.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.HoraFimAlmoco.Name = "HoraFimAlmoco"
        Me.HoraFimAlmoco.Size = New System.Drawing.Size(45, 29)
        Me.HoraFimAlmoco.TabIndex = 7
        '
        'HoraInicioAlmoco
        '
        Me.HoraInicioAlmoco.AutoSize = True
        Me.HoraInicioAlmoco.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.HoraInicioAlmoco.Location = New System.Drawing.Point(185, 88)
        Me.HoraInicioAlmoco.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.HoraInicioAlmoco.Name = "HoraInicioAlmoco"
        Me.HoraInicioAlmoco.Size = New System.Drawing.Size(45, 29)
        Me.HoraInicioAlmoco.TabIndex = 6
        '
        'HoraFim
        '
        Me.HoraFim.AutoSize = True
        Me.HoraFim.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.HoraFim.Location = New System.Drawing.Point(255, 48)
        Me.HoraFim.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.HoraFim.Name = "HoraFim"
        Me.HoraFim.Size = New System.Drawing.Size(45, 29)
        Me.HoraFim.TabIndex = 4
        '
        'HoraInicio
        '
        Me.HoraInicio.AutoSize = True
        Me.HoraInicio.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.HoraInicio.Location = New System.Drawing.Point(185, 48)
        Me.HoraInicio.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.HoraInicio.Name = "HoraInicio"
        Me.HoraInicio.Size = New System.Drawing.Size(45, 29)
        Me.HoraInicio.TabIndex = 3
        '
        'CodHorTrab
        '
        Me.CodHorTrab.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLParqueHorarios.SetColumnSpan(Me.CodHorTrab, 4)
        Me.CodHorTrab.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodHorTrab.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodHorTrab.Location = New System.Drawing.Point(165, 6)
        Me.CodHorTrab.Margin = New System.Windows.Forms.Padding(15, 6, 10, 3)
        Me.CodHorTrab.MaximumSize = New System.Drawing.Size(334, 25)
        Me.CodHorTrab.MaxLength = 10
        Me.CodHorTrab.Name = "CodHorTrab"
        Me.CodHorTrab.Size = New System.Drawing.Size(334, 25)
        Me.CodHorTrab.TabIndex = 1
        '
        'LBPriAlmoco
        '
        Me.LBPriAlmoco.BackColor = System.Drawing.Color.White
        Me.TBLParqueHorarios.SetColumnSpan(Me.LBPriAlmoco, 2)
        Me.LBPriAlmoco.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPriAlmoco.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPriAlmoco.Location = New System.Drawing.Point(3, 80)
        Me.LBPriAlmoco.Name = "LBPriAlmoco"
        Me.LBPriAlmoco.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPriAlmoco.Size = New System.Drawing.Size(164, 40)
        Me.LBPriAlmoco.TabIndex = 5
        Me.LBPriAlmoco.Text = "Período Almoço"
        Me.LBPriAlmoco.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPriTrabalho
        '
        Me.LBPriTrabalho.BackColor = System.Drawing.Color.White
        Me.TBLParqueHorarios.SetColumnSpan(Me.LBPriTrabalho, 2)
        Me.LBPriTrabalho.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPriTrabalho.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPriTrabalho.Location = New System.Drawing.Point(3, 40)
        Me.LBPriTrabalho.Name = "LBPriTrabalho"
        Me.LBPriTrabalho.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPriTrabalho.Size = New System.Drawing.Size(164, 40)
        Me.LBPriTrabalho.TabIndex = 2
        Me.LBPriTrabalho.Text = "Período Trabalho"
        Me.LBPriTrabalho.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HorTrab
        '
        Me.HorTrab.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HorTrab.Location = New System.Drawing.Point(3, 3)
        Me.HorTrab.Name = "HorTrab"
        Me.HorTrab.Size = New System.Drawing.Size(140, 30)
        Me.HorTrab.TabIndex = 0
        Me.HorTrab.Text = "Hor. Trab."
        Me.HorTrab.UseVisualStyleBackColor = True
        '
        'TBLParqueRAMO
        '
        Me.TBLParqueRAMO.AutoSize = True
        Me.TBLParqueRAMO.ColumnCount = 1
        Me.TBLParqueRAMO.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLParqueRAMO.Controls.Add(Me.CBRegPonto, 0, 1)
        Me.TBLParqueRAMO.Controls.Add(Me.CBRegAutoHH, 0, 2)
        Me.TBLParqueRAMO.Controls.Add(Me.LBRamo, 0, 0)
        Me.TBLParqueRAMO.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParqueRAMO.Location = New System.Drawing.Point(3, 129)
        Me.TBLParqueRAMO.Name = "TBLParqueRAMO"
        Me.TBLParqueRAMO.RowCount = 3
        Me.TBLParqueRAMO.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueRAMO.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueRAMO.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueRAMO.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLParqueRAMO.Size = New System.Drawing.Size(629, 120)
        Me.TBLParqueRAMO.TabIndex = 1
        '
        'CBRegPonto
        '
        Me.CBRegPonto.AutoSize = True
        Me.CBRegPonto.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBRegPonto.Location = New System.Drawing.Point(10, 50)
        Me.CBRegPonto.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBRegPonto.Name = "CBRegPonto"
        Me.CBRegPonto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBRegPonto.Size = New System.Drawing.Size(259, 25)
        Me.CBRegPonto.TabIndex = 25
        Me.CBRegPonto.Text = "Activar Registos Controlo Ponto"
        Me.CBRegPonto.UseVisualStyleBackColor = True
        '
        'CBRegAutoHH
        '
        Me.CBRegAutoHH.AutoSize = True
        Me.CBRegAutoHH.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBRegAutoHH.Location = New System.Drawing.Point(10, 90)
        Me.CBRegAutoHH.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBRegAutoHH.Name = "CBRegAutoHH"
        Me.CBRegAutoHH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBRegAutoHH.Size = New System.Drawing.Size(476, 25)
        Me.CBRegAutoHH.TabIndex = 24
        Me.CBRegAutoHH.Text = "Encerrar automaticamente Registo após o fim Período Trabalho"
        Me.CBRegAutoHH.UseVisualStyleBackColor = True
        '
        'LBRamo
        '
        Me.LBRamo.BackColor = System.Drawing.Color.White
        Me.TBLParqueRAMO.SetColumnSpan(Me.LBRamo, 4)
        Me.LBRamo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRamo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRamo.Location = New System.Drawing.Point(3, 0)
        Me.LBRamo.Name = "LBRamo"
        Me.LBRamo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRamo.Size = New System.Drawing.Size(623, 40)
        Me.LBRamo.TabIndex = 23
        Me.LBRamo.Text = "Registo Automático Mão de Obra"
        Me.LBRamo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLParqueAnaliseABC
        '
        Me.TBLParqueAnaliseABC.AutoSize = True
        Me.TBLParqueAnaliseABC.ColumnCount = 5
        Me.TBLParqueAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TBLParqueAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLParqueAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLParqueAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLParqueAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLParqueAnaliseABC.Controls.Add(Me.ClasseObjC, 3, 2)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.ClasseObjB, 2, 2)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.ClasseObjA, 1, 2)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.LBParqueAnaliseABCClasse, 0, 2)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.LBParqueAnaliseABCClasseB, 2, 1)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.LBParqueAnaliseABCClasseC, 3, 1)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.LBParqueAnaliseABCClasseA, 1, 1)
        Me.TBLParqueAnaliseABC.Controls.Add(Me.LBParqueAnaliseABC, 0, 0)
        Me.TBLParqueAnaliseABC.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParqueAnaliseABC.Location = New System.Drawing.Point(3, 255)
        Me.TBLParqueAnaliseABC.Name = "TBLParqueAnaliseABC"
        Me.TBLParqueAnaliseABC.RowCount = 3
        Me.TBLParqueAnaliseABC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueAnaliseABC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueAnaliseABC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueAnaliseABC.Size = New System.Drawing.Size(629, 120)
        Me.TBLParqueAnaliseABC.TabIndex = 2
        '
        'ClasseObjC
        '
        Me.ClasseObjC.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClasseObjC.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ClasseObjC.Location = New System.Drawing.Point(315, 88)
        Me.ClasseObjC.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ClasseObjC.MaxLength = 3
        Me.ClasseObjC.Name = "ClasseObjC"
        Me.ClasseObjC.Size = New System.Drawing.Size(55, 25)
        Me.ClasseObjC.TabIndex = 7
        Me.ClasseObjC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClasseObjB
        '
        Me.ClasseObjB.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClasseObjB.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ClasseObjB.Location = New System.Drawing.Point(235, 88)
        Me.ClasseObjB.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ClasseObjB.MaxLength = 3
        Me.ClasseObjB.Name = "ClasseObjB"
        Me.ClasseObjB.Size = New System.Drawing.Size(55, 25)
        Me.ClasseObjB.TabIndex = 6
        Me.ClasseObjB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClasseObjA
        '
        Me.ClasseObjA.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClasseObjA.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ClasseObjA.Location = New System.Drawing.Point(155, 88)
        Me.ClasseObjA.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ClasseObjA.MaxLength = 3
        Me.ClasseObjA.Name = "ClasseObjA"
        Me.ClasseObjA.Size = New System.Drawing.Size(55, 25)
        Me.ClasseObjA.TabIndex = 5
        Me.ClasseObjA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LBParqueAnaliseABCClasse
        '
        Me.LBParqueAnaliseABCClasse.BackColor = System.Drawing.Color.White
        Me.LBParqueAnaliseABCClasse.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBParqueAnaliseABCClasse.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParqueAnaliseABCClasse.Location = New System.Drawing.Point(3, 80)
        Me.LBParqueAnaliseABCClasse.Name = "LBParqueAnaliseABCClasse"
        Me.LBParqueAnaliseABCClasse.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBParqueAnaliseABCClasse.Size = New System.Drawing.Size(134, 40)
        Me.LBParqueAnaliseABCClasse.TabIndex = 4
        Me.LBParqueAnaliseABCClasse.Text = "Classe"
        Me.LBParqueAnaliseABCClasse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBParqueAnaliseABCClasseB
        '
        Me.LBParqueAnaliseABCClasseB.BackColor = System.Drawing.Color.White
        Me.LBParqueAnaliseABCClasseB.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBParqueAnaliseABCClasseB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParqueAnaliseABCClasseB.Location = New System.Drawing.Point(223, 40)
        Me.LBParqueAnaliseABCClasseB.Name = "LBParqueAnaliseABCClasseB"
        Me.LBParqueAnaliseABCClasseB.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBParqueAnaliseABCClasseB.Size = New System.Drawing.Size(74, 40)
        Me.LBParqueAnaliseABCClasseB.TabIndex = 2
        Me.LBParqueAnaliseABCClasseB.Text = "B"
        Me.LBParqueAnaliseABCClasseB.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBParqueAnaliseABCClasseC
        '
        Me.LBParqueAnaliseABCClasseC.BackColor = System.Drawing.Color.White
        Me.LBParqueAnaliseABCClasseC.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBParqueAnaliseABCClasseC.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParqueAnaliseABCClasseC.Location = New System.Drawing.Point(303, 40)
        Me.LBParqueAnaliseABCClasseC.Name = "LBParqueAnaliseABCClasseC"
        Me.LBParqueAnaliseABCClasseC.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBParqueAnaliseABCClasseC.Size = New System.Drawing.Size(74, 40)
        Me.LBParqueAnaliseABCClasseC.TabIndex = 3
        Me.LBParqueAnaliseABCClasseC.Text = "C"
        Me.LBParqueAnaliseABCClasseC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBParqueAnaliseABCClasseA
        '
        Me.LBParqueAnaliseABCClasseA.BackColor = System.Drawing.Color.White
        Me.LBParqueAnaliseABCClasseA.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBParqueAnaliseABCClasseA.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParqueAnaliseABCClasseA.Location = New System.Drawing.Point(143, 40)
        Me.LBParqueAnaliseABCClasseA.Name = "LBParqueAnaliseABCClasseA"
        Me.LBParqueAnaliseABCClasseA.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBParqueAnaliseABCClasseA.Size = New System.Drawing.Size(74, 40)
        Me.LBParqueAnaliseABCClasseA.TabIndex = 1
        Me.LBParqueAnaliseABCClasseA.Text = "A"
        Me.LBParqueAnaliseABCClasseA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBParqueAnaliseABC
        '
        Me.LBParqueAnaliseABC.BackColor = System.Drawing.Color.White
        Me.TBLParqueAnaliseABC.SetColumnSpan(Me.LBParqueAnaliseABC, 5)
        Me.LBParqueAnaliseABC.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBParqueAnaliseABC.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParqueAnaliseABC.Location = New System.Drawing.Point(3, 0)
        Me.LBParqueAnaliseABC.Name = "LBParqueAnaliseABC"
        Me.LBParqueAnaliseABC.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBParqueAnaliseABC.Size = New System.Drawing.Size(623, 40)
        Me.LBParqueAnaliseABC.TabIndex = 0
        Me.LBParqueAnaliseABC.Text = "Análise ABC"
        Me.LBParqueAnaliseABC.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLLicenciamento
        '
        Me.TBLLicenciamento.AutoSize = True
        Me.TBLLicenciamento.ColumnCount = 1
        Me.TBLLicenciamento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLLicenciamento.Controls.Add(Me.TBLLicenciamentoRegisto, 0, 0)
        Me.TBLLicenciamento.Controls.Add(Me.TBLLicenciamentoEmpresa, 0, 1)
        Me.TBLLicenciamento.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLLicenciamento.Location = New System.Drawing.Point(0, 790)
        Me.TBLLicenciamento.Name = "TBLLicenciamento"
        Me.TBLLicenciamento.RowCount = 2
        Me.TBLLicenciamento.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLicenciamento.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLicenciamento.Size = New System.Drawing.Size(635, 712)
        Me.TBLLicenciamento.TabIndex = 2
        '
        'TBLLicenciamentoRegisto
        '
        Me.TBLLicenciamentoRegisto.AutoSize = True
        Me.TBLLicenciamentoRegisto.ColumnCount = 2
        Me.TBLLicenciamentoRegisto.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TBLLicenciamentoRegisto.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLLicenciamentoRegisto.Controls.Add(Me.Registo, 1, 1)
        Me.TBLLicenciamentoRegisto.Controls.Add(Me.Licenciamento, 0, 1)
        Me.TBLLicenciamentoRegisto.Controls.Add(Me.LBRegisto, 0, 0)
        Me.TBLLicenciamentoRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLLicenciamentoRegisto.Location = New System.Drawing.Point(3, 3)
        Me.TBLLicenciamentoRegisto.Name = "TBLLicenciamentoRegisto"
        Me.TBLLicenciamentoRegisto.RowCount = 2
        Me.TBLLicenciamentoRegisto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoRegisto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoRegisto.Size = New System.Drawing.Size(629, 80)
        Me.TBLLicenciamentoRegisto.TabIndex = 0
        '
        'Registo
        '
        Me.Registo.AutoSize = True
        Me.Registo.BackColor = System.Drawing.Color.White
        Me.Registo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Registo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Registo.Location = New System.Drawing.Point(163, 40)
        Me.Registo.Name = "Registo"
        Me.Registo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.Registo.Size = New System.Drawing.Size(463, 40)
        Me.Registo.TabIndex = 2
        Me.Registo.Text = "Versão não Registada"
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Licenciamento
        '
        Me.Licenciamento.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Licenciamento.Location = New System.Drawing.Point(3, 43)
        Me.Licenciamento.Name = "Licenciamento"
        Me.Licenciamento.Size = New System.Drawing.Size(140, 30)
        Me.Licenciamento.TabIndex = 1
        Me.Licenciamento.Text = "Licenciamento"
        Me.Licenciamento.UseVisualStyleBackColor = True
        '
        'LBRegisto
        '
        Me.LBRegisto.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoRegisto.SetColumnSpan(Me.LBRegisto, 2)
        Me.LBRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegisto.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegisto.Location = New System.Drawing.Point(3, 0)
        Me.LBRegisto.Name = "LBRegisto"
        Me.LBRegisto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRegisto.Size = New System.Drawing.Size(623, 40)
        Me.LBRegisto.TabIndex = 0
        Me.LBRegisto.Text = "Registo"
        Me.LBRegisto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLLicenciamentoEmpresa
        '
        Me.TBLLicenciamentoEmpresa.AutoSize = True
        Me.TBLLicenciamentoEmpresa.ColumnCount = 4
        Me.TBLLicenciamentoEmpresa.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TBLLicenciamentoEmpresa.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TBLLicenciamentoEmpresa.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TBLLicenciamentoEmpresa.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Observacoes, 0, 12)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBObservacoes, 0, 11)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Cidade, 0, 10)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Pais, 0, 10)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBCidade, 0, 9)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBPais, 0, 9)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.PaginaWeb, 2, 8)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.CodPostal, 0, 8)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Localidade, 0, 8)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBPaginaWeb, 2, 7)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBCodPostal, 0, 7)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Mail, 2, 6)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBMail, 2, 5)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Fax, 3, 4)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Telefone, 2, 4)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.Morada, 0, 4)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBFax, 3, 3)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBTelefone, 2, 3)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBMorada, 0, 3)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.NIF, 3, 2)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.NomComercial, 0, 2)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBNIF, 3, 1)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBNomComercial, 0, 1)
        Me.TBLLicenciamentoEmpresa.Controls.Add(Me.LBEmpresa, 0, 0)
        Me.TBLLicenciamentoEmpresa.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLLicenciamentoEmpresa.Location = New System.Drawing.Point(3, 89)
        Me.TBLLicenciamentoEmpresa.Name = "TBLLicenciamentoEmpresa"
        Me.TBLLicenciamentoEmpresa.RowCount = 13
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
    End Sub
End Class
