Partial Class Principal
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Me.LBDashboardCustos.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold)
        Me.LBDashboardCustos.ForeColor = System.Drawing.Color.White
        Me.LBDashboardCustos.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDashboardCustos.Location = New System.Drawing.Point(2, 5)
        Me.LBDashboardCustos.Margin = New System.Windows.Forms.Padding(2)
        Me.LBDashboardCustos.Name = "LBDashboardCustos"
        Me.LBDashboardCustos.Padding = New System.Windows.Forms.Padding(5)
        Me.LBDashboardCustos.Size = New System.Drawing.Size(324, 40)
        Me.LBDashboardCustos.TabIndex = 0
        '
        'LBDashboardCustosTitMes
        '
        Me.LBDashboardCustosTitMes.AutoEllipsis = True
        Me.LBDashboardCustosTitMes.BackColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.LBDashboardCustosTitMes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardCustosTitMes.ForeColor = System.Drawing.Color.White
        Me.LBDashboardCustosTitMes.Location = New System.Drawing.Point(2, 47)
        Me.LBDashboardCustosTitMes.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.LBDashboardCustosTitMes.Name = "LBDashboardCustosTitMes"
        Me.LBDashboardCustosTitMes.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardCustosTitMes.Size = New System.Drawing.Size(162, 24)
        Me.LBDashboardCustosTitMes.TabIndex = 1
        Me.LBDashboardCustosTitMes.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TBLDashboardEncomendas
        '
        Me.TBLDashboardEncomendas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLDashboardEncomendas.AutoSize = True
        Me.TBLDashboardEncomendas.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.TBLDashboardEncomendas.ColumnCount = 2
        Me.TBLDashboardEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendasDRF, 0, 1)
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendasANL, 1, 3)
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendasREC, 0, 3)
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendasPAR, 1, 2)
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendasEMI, 0, 2)
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendas, 0, 0)
        Me.TBLDashboardEncomendas.Controls.Add(Me.LBDashboardEncomendasENC, 1, 1)
        Me.TBLDashboardEncomendas.Location = New System.Drawing.Point(11, 308)
        Me.TBLDashboardEncomendas.Margin = New System.Windows.Forms.Padding(5)
        Me.TBLDashboardEncomendas.Name = "TBLDashboardEncomendas"
        Me.TBLDashboardEncomendas.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TBLDashboardEncomendas.RowCount = 4
        Me.TBLDashboardEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDashboardEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLDashboardEncomendas.Size = New System.Drawing.Size(328, 122)
        Me.TBLDashboardEncomendas.TabIndex = 3
        '
        'LBDashboardEncomendasDRF
        '
        Me.LBDashboardEncomendasDRF.AutoEllipsis = True
        Me.LBDashboardEncomendasDRF.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.LBDashboardEncomendasDRF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendasDRF.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendasDRF.Location = New System.Drawing.Point(2, 47)
        Me.LBDashboardEncomendasDRF.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.LBDashboardEncomendasDRF.Name = "LBDashboardEncomendasDRF"
        Me.LBDashboardEncomendasDRF.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardEncomendasDRF.Size = New System.Drawing.Size(162, 24)
        Me.LBDashboardEncomendasDRF.TabIndex = 6
        '
        'LBDashboardEncomendasANL
        '
        Me.LBDashboardEncomendasANL.AutoEllipsis = True
        Me.LBDashboardEncomendasANL.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.LBDashboardEncomendasANL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendasANL.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendasANL.Location = New System.Drawing.Point(166, 96)
        Me.LBDashboardEncomendasANL.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.LBDashboardEncomendasANL.Name = "LBDashboardEncomendasANL"
        Me.LBDashboardEncomendasANL.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.LBDashboardEncomendasANL.Size = New System.Drawing.Size(160, 21)
        Me.LBDashboardEncomendasANL.TabIndex = 5
        '
        'LBDashboardEncomendasREC
        '
        Me.LBDashboardEncomendasREC.AutoEllipsis = True
        Me.LBDashboardEncomendasREC.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.LBDashboardEncomendasREC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendasREC.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendasREC.Location = New System.Drawing.Point(1, 96)
        Me.LBDashboardEncomendasREC.Margin = New System.Windows.Forms.Padding(1, 1, 2, 0)
        Me.LBDashboardEncomendasREC.Name = "LBDashboardEncomendasREC"
        Me.LBDashboardEncomendasREC.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardEncomendasREC.Size = New System.Drawing.Size(161, 23)
        Me.LBDashboardEncomendasREC.TabIndex = 4
        '
        'LBDashboardEncomendasPAR
        '
        Me.LBDashboardEncomendasPAR.AutoEllipsis = True
        Me.LBDashboardEncomendasPAR.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.LBDashboardEncomendasPAR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendasPAR.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendasPAR.Location = New System.Drawing.Point(166, 72)
        Me.LBDashboardEncomendasPAR.Margin = New System.Windows.Forms.Padding(2, 1, 0, 0)
        Me.LBDashboardEncomendasPAR.Name = "LBDashboardEncomendasPAR"
        Me.LBDashboardEncomendasPAR.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardEncomendasPAR.Size = New System.Drawing.Size(162, 23)
        Me.LBDashboardEncomendasPAR.TabIndex = 3
        '
        'LBDashboardEncomendasEMI
        '
        Me.LBDashboardEncomendasEMI.AutoEllipsis = True
        Me.LBDashboardEncomendasEMI.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.LBDashboardEncomendasEMI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendasEMI.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendasEMI.Location = New System.Drawing.Point(1, 71)
        Me.LBDashboardEncomendasEMI.Margin = New System.Windows.Forms.Padding(1, 0, 2, 0)
        Me.LBDashboardEncomendasEMI.Name = "LBDashboardEncomendasEMI"
        Me.LBDashboardEncomendasEMI.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardEncomendasEMI.Size = New System.Drawing.Size(161, 24)
        Me.LBDashboardEncomendasEMI.TabIndex = 2
        '
        'LBDashboardEncomendas
        '
        Me.LBDashboardEncomendas.AutoEllipsis = True
        Me.LBDashboardEncomendas.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.TBLDashboardEncomendas.SetColumnSpan(Me.LBDashboardEncomendas, 2)
        Me.LBDashboardEncomendas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendas.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold)
        Me.LBDashboardEncomendas.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendas.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDashboardEncomendas.Location = New System.Drawing.Point(2, 5)
        Me.LBDashboardEncomendas.Margin = New System.Windows.Forms.Padding(2)
        Me.LBDashboardEncomendas.Name = "LBDashboardEncomendas"
        Me.LBDashboardEncomendas.Padding = New System.Windows.Forms.Padding(5)
        Me.LBDashboardEncomendas.Size = New System.Drawing.Size(324, 40)
        Me.LBDashboardEncomendas.TabIndex = 0
        '
        'LBDashboardEncomendasENC
        '
        Me.LBDashboardEncomendasENC.AutoEllipsis = True
        Me.LBDashboardEncomendasENC.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.LBDashboardEncomendasENC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardEncomendasENC.ForeColor = System.Drawing.Color.White
        Me.LBDashboardEncomendasENC.Location = New System.Drawing.Point(166, 47)
        Me.LBDashboardEncomendasENC.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.LBDashboardEncomendasENC.Name = "LBDashboardEncomendasENC"
        Me.LBDashboardEncomendasENC.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardEncomendasENC.Size = New System.Drawing.Size(162, 24)
        Me.LBDashboardEncomendasENC.TabIndex = 1
        '
        'TBLDashboardMateriais
        '
        Me.TBLDashboardMateriais.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLDashboardMateriais.AutoSize = True
        Me.TBLDashboardMateriais.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.TBLDashboardMateriais.ColumnCount = 1
        Me.TBLDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLDashboardMateriais.Controls.Add(Me.LBDashboardMateriaisArt, 0, 1)
        Me.TBLDashboardMateriais.Controls.Add(Me.LBDashboardMateriais, 0, 0)
        Me.TBLDashboardMateriais.Location = New System.Drawing.Point(11, 224)
        Me.TBLDashboardMateriais.Margin = New System.Windows.Forms.Padding(5)
        Me.TBLDashboardMateriais.Name = "TBLDashboardMateriais"
        Me.TBLDashboardMateriais.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TBLDashboardMateriais.RowCount = 2
        Me.TBLDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardMateriais.Size = New System.Drawing.Size(328, 74)
        Me.TBLDashboardMateriais.TabIndex = 2
        '
        'LBDashboardMateriaisArt
        '
        Me.LBDashboardMateriaisArt.AutoEllipsis = True
        Me.LBDashboardMateriaisArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.LBDashboardMateriaisArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardMateriaisArt.ForeColor = System.Drawing.Color.White
        Me.LBDashboardMateriaisArt.Location = New System.Drawing.Point(2, 47)
        Me.LBDashboardMateriaisArt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.LBDashboardMateriaisArt.Name = "LBDashboardMateriaisArt"
        Me.LBDashboardMateriaisArt.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardMateriaisArt.Size = New System.Drawing.Size(324, 22)
        Me.LBDashboardMateriaisArt.TabIndex = 1
        '
        'LBDashboardMateriais
        '
        Me.LBDashboardMateriais.AutoEllipsis = True
        Me.LBDashboardMateriais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardMateriais.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold)
        Me.LBDashboardMateriais.ForeColor = System.Drawing.Color.White
        Me.LBDashboardMateriais.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDashboardMateriais.Location = New System.Drawing.Point(2, 5)
        Me.LBDashboardMateriais.Margin = New System.Windows.Forms.Padding(2)
        Me.LBDashboardMateriais.Name = "LBDashboardMateriais"
        Me.LBDashboardMateriais.Padding = New System.Windows.Forms.Padding(5)
        Me.LBDashboardMateriais.Size = New System.Drawing.Size(324, 40)
        Me.LBDashboardMateriais.TabIndex = 0
        '
        'TBLDashboardParque
        '
        Me.TBLDashboardParque.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLDashboardParque.AutoSize = True
        Me.TBLDashboardParque.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.TBLDashboardParque.ColumnCount = 2
        Me.TBLDashboardParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardParque.Controls.Add(Me.LBDashboardParqueObj, 0, 1)
        Me.TBLDashboardParque.Controls.Add(Me.LBDashboardParqueObjInactiv, 0, 1)
        Me.TBLDashboardParque.Controls.Add(Me.LBDashboardParque, 0, 0)
        Me.TBLDashboardParque.Location = New System.Drawing.Point(11, 11)
        Me.TBLDashboardParque.Margin = New System.Windows.Forms.Padding(5)
        Me.TBLDashboardParque.Name = "TBLDashboardParque"
        Me.TBLDashboardParque.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TBLDashboardParque.RowCount = 2
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardParque.Size = New System.Drawing.Size(328, 71)
        Me.TBLDashboardParque.TabIndex = 0
        '
        'LBDashboardParqueObj
        '
        Me.LBDashboardParqueObj.AutoEllipsis = True
        Me.LBDashboardParqueObj.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.LBDashboardParqueObj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardParqueObj.ForeColor = System.Drawing.Color.White
        Me.LBDashboardParqueObj.Location = New System.Drawing.Point(2, 44)
        Me.LBDashboardParqueObj.Margin = New System.Windows.Forms.Padding(2, 0, 0, 2)
        Me.LBDashboardParqueObj.Name = "LBDashboardParqueObj"
        Me.LBDashboardParqueObj.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardParqueObj.Size = New System.Drawing.Size(162, 22)
        Me.LBDashboardParqueObj.TabIndex = 1
        '
        'LBDashboardParqueObjInactiv
        '
        Me.LBDashboardParqueObjInactiv.AutoEllipsis = True
        Me.LBDashboardParqueObjInactiv.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.LBDashboardParqueObjInactiv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardParqueObjInactiv.ForeColor = System.Drawing.Color.White
        Me.LBDashboardParqueObjInactiv.Location = New System.Drawing.Point(165, 44)
        Me.LBDashboardParqueObjInactiv.Margin = New System.Windows.Forms.Padding(1, 0, 2, 2)
        Me.LBDashboardParqueObjInactiv.Name = "LBDashboardParqueObjInactiv"
        Me.LBDashboardParqueObjInactiv.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardParqueObjInactiv.Size = New System.Drawing.Size(161, 22)
        Me.LBDashboardParqueObjInactiv.TabIndex = 2
        '
        'LBDashboardParque
        '
        Me.LBDashboardParque.AutoEllipsis = True
        Me.TBLDashboardParque.SetColumnSpan(Me.LBDashboardParque, 2)
        Me.LBDashboardParque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardParque.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDashboardParque.ForeColor = System.Drawing.Color.White
        Me.LBDashboardParque.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDashboardParque.Location = New System.Drawing.Point(2, 2)
        Me.LBDashboardParque.Margin = New System.Windows.Forms.Padding(2)
        Me.LBDashboardParque.Name = "LBDashboardParque"
        Me.LBDashboardParque.Padding = New System.Windows.Forms.Padding(5)
        Me.LBDashboardParque.Size = New System.Drawing.Size(324, 40)
        Me.LBDashboardParque.TabIndex = 0
        '
        'TBLDashboardTrabalhos
        '
        Me.TBLDashboardTrabalhos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLDashboardTrabalhos.AutoSize = True
        Me.TBLDashboardTrabalhos.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.TBLDashboardTrabalhos.ColumnCount = 2
        Me.TBLDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardTrabalhos.Controls.Add(Me.LBDashboardTrabalhosNR, 0, 3)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.LBDashboardTrabalhosHI, 1, 2)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.LBDashboardTrabalhosTM, 0, 2)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.LBDashboardTrabalhosEM, 1, 1)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.LBDashboardTrabalhos, 0, 0)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.LBDashboardTrabalhosPR, 0, 1)
        Me.TBLDashboardTrabalhos.Location = New System.Drawing.Point(11, 92)
        Me.TBLDashboardTrabalhos.Margin = New System.Windows.Forms.Padding(5)
        Me.TBLDashboardTrabalhos.Name = "TBLDashboardTrabalhos"
        Me.TBLDashboardTrabalhos.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TBLDashboardTrabalhos.RowCount = 4
        Me.TBLDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDashboardTrabalhos.Size = New System.Drawing.Size(328, 122)
        Me.TBLDashboardTrabalhos.TabIndex = 1
        '
        'LBDashboardTrabalhosNR
        '
        Me.LBDashboardTrabalhosNR.AutoEllipsis = True
        Me.LBDashboardTrabalhosNR.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.TBLDashboardTrabalhos.SetColumnSpan(Me.LBDashboardTrabalhosNR, 2)
        Me.LBDashboardTrabalhosNR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardTrabalhosNR.ForeColor = System.Drawing.Color.White
        Me.LBDashboardTrabalhosNR.Location = New System.Drawing.Point(2, 96)
        Me.LBDashboardTrabalhosNR.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.LBDashboardTrabalhosNR.Name = "LBDashboardTrabalhosNR"
        Me.LBDashboardTrabalhosNR.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.LBDashboardTrabalhosNR.Size = New System.Drawing.Size(324, 21)
        Me.LBDashboardTrabalhosNR.TabIndex = 5
        '
        'LBDashboardTrabalhosHI
        '
        Me.LBDashboardTrabalhosHI.AutoEllipsis = True
        Me.LBDashboardTrabalhosHI.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.LBDashboardTrabalhosHI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardTrabalhosHI.ForeColor = System.Drawing.Color.White
        Me.LBDashboardTrabalhosHI.Location = New System.Drawing.Point(165, 72)
        Me.LBDashboardTrabalhosHI.Margin = New System.Windows.Forms.Padding(1, 1, 2, 0)
        Me.LBDashboardTrabalhosHI.Name = "LBDashboardTrabalhosHI"
        Me.LBDashboardTrabalhosHI.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardTrabalhosHI.Size = New System.Drawing.Size(161, 23)
        Me.LBDashboardTrabalhosHI.TabIndex = 4
        '
        'LBDashboardTrabalhosTM
        '
        Me.LBDashboardTrabalhosTM.AutoEllipsis = True
        Me.LBDashboardTrabalhosTM.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.LBDashboardTrabalhosTM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardTrabalhosTM.ForeColor = System.Drawing.Color.White
        Me.LBDashboardTrabalhosTM.Location = New System.Drawing.Point(2, 72)
        Me.LBDashboardTrabalhosTM.Margin = New System.Windows.Forms.Padding(2, 1, 0, 0)
        Me.LBDashboardTrabalhosTM.Name = "LBDashboardTrabalhosTM"
        Me.LBDashboardTrabalhosTM.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardTrabalhosTM.Size = New System.Drawing.Size(162, 23)
        Me.LBDashboardTrabalhosTM.TabIndex = 3
        '
        'LBDashboardTrabalhosEM
        '
        Me.LBDashboardTrabalhosEM.AutoEllipsis = True
        Me.LBDashboardTrabalhosEM.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.LBDashboardTrabalhosEM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardTrabalhosEM.ForeColor = System.Drawing.Color.White
        Me.LBDashboardTrabalhosEM.Location = New System.Drawing.Point(165, 47)
        Me.LBDashboardTrabalhosEM.Margin = New System.Windows.Forms.Padding(1, 0, 2, 0)
        Me.LBDashboardTrabalhosEM.Name = "LBDashboardTrabalhosEM"
        Me.LBDashboardTrabalhosEM.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardTrabalhosEM.Size = New System.Drawing.Size(161, 24)
        Me.LBDashboardTrabalhosEM.TabIndex = 2
        '
        'LBDashboardTrabalhos
        '
        Me.LBDashboardTrabalhos.AutoEllipsis = True
        Me.LBDashboardTrabalhos.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.TBLDashboardTrabalhos.SetColumnSpan(Me.LBDashboardTrabalhos, 2)
        Me.LBDashboardTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardTrabalhos.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold)
        Me.LBDashboardTrabalhos.ForeColor = System.Drawing.Color.White
        Me.LBDashboardTrabalhos.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDashboardTrabalhos.Location = New System.Drawing.Point(2, 5)
        Me.LBDashboardTrabalhos.Margin = New System.Windows.Forms.Padding(2)
        Me.LBDashboardTrabalhos.Name = "LBDashboardTrabalhos"
        Me.LBDashboardTrabalhos.Padding = New System.Windows.Forms.Padding(5)
        Me.LBDashboardTrabalhos.Size = New System.Drawing.Size(324, 40)
        Me.LBDashboardTrabalhos.TabIndex = 0
        '
        'LBDashboardTrabalhosPR
        '
        Me.LBDashboardTrabalhosPR.AutoEllipsis = True
        Me.LBDashboardTrabalhosPR.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.LBDashboardTrabalhosPR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDashboardTrabalhosPR.ForeColor = System.Drawing.Color.White
        Me.LBDashboardTrabalhosPR.Location = New System.Drawing.Point(2, 47)
        Me.LBDashboardTrabalhosPR.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.LBDashboardTrabalhosPR.Name = "LBDashboardTrabalhosPR"
        Me.LBDashboardTrabalhosPR.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LBDashboardTrabalhosPR.Size = New System.Drawing.Size(162, 24)
        Me.LBDashboardTrabalhosPR.TabIndex = 1
        '
        'TVPrincipal
        '
        Me.TVPrincipal.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.TVPrincipal.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TVPrincipal.ContextMenuStrip = Me.CMTVPrincipal
        Me.TVPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVPrincipal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVPrincipal.HideSelection = False
        Me.TVPrincipal.ImageIndex = 0
        Me.TVPrincipal.ImageList = Me.ImageList
        Me.TVPrincipal.ItemHeight = 26
        Me.TVPrincipal.Location = New System.Drawing.Point(70, 70)
        Me.TVPrincipal.Name = "TVPrincipal"
        Me.TVPrincipal.SelectedImageIndex = 0
        Me.TVPrincipal.SelectedNodes = CType(resources.GetObject("TVPrincipal.SelectedNodes"), System.Collections.ArrayList)
        Me.TVPrincipal.ShowLines = False
        Me.TVPrincipal.ShowNodeToolTips = True
        Me.TVPrincipal.Size = New System.Drawing.Size(350, 556)
        Me.TVPrincipal.TabIndex = 2
        '
        'CMTVPrincipal
        '
        Me.CMTVPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVPrincipalCarregaDados, Me.CMTVPrincipalSep1, Me.CMTVPrincipalExpandirTudo, Me.CMTVPrincipalSep2, Me.CMTVPrincipalFecharTudo, Me.CMTVPrincipalSep3, Me.CMTVPrincipalArvoreParque, Me.CMTVPrincipalArvoreMateriais, Me.CMTVPrincipalArvoreCustos, Me.CMTVPrincipalSep4, Me.CMTVPrincipalTempos, Me.CMTVPrincipalSep5, Me.CMTVPrincipalParametros, Me.CMTVPrincipalSep6, Me.CMTVPrincipalActualizar})
        Me.CMTVPrincipal.Name = "ContextMenuTreeView"
        Me.CMTVPrincipal.Size = New System.Drawing.Size(165, 238)
        '
        'CMTVPrincipalCarregaDados
        '
        Me.CMTVPrincipalCarregaDados.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CMTVPrincipalCarregaDados.Name = "CMTVPrincipalCarregaDados"
        Me.CMTVPrincipalCarregaDados.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalCarregaDados.Text = "Carregar Dados"
        '
        'CMTVPrincipalSep1
        '
        Me.CMTVPrincipalSep1.Name = "CMTVPrincipalSep1"
        Me.CMTVPrincipalSep1.Size = New System.Drawing.Size(161, 6)
        '
        'CMTVPrincipalExpandirTudo
        '
        Me.CMTVPrincipalExpandirTudo.Image = CType(resources.GetObject("CMTVPrincipalExpandirTudo.Image"), System.Drawing.Image)
        Me.CMTVPrincipalExpandirTudo.Name = "CMTVPrincipalExpandirTudo"
        Me.CMTVPrincipalExpandirTudo.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalExpandirTudo.Text = "Expandir Tudo"
        '
        'CMTVPrincipalSep2
        '
        Me.CMTVPrincipalSep2.Name = "CMTVPrincipalSep2"
        Me.CMTVPrincipalSep2.Size = New System.Drawing.Size(161, 6)
        '
        'CMTVPrincipalFecharTudo
        '
        Me.CMTVPrincipalFecharTudo.Image = CType(resources.GetObject("CMTVPrincipalFecharTudo.Image"), System.Drawing.Image)
        Me.CMTVPrincipalFecharTudo.Name = "CMTVPrincipalFecharTudo"
        Me.CMTVPrincipalFecharTudo.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalFecharTudo.Text = "Fechar Tudo"
        '
        'CMTVPrincipalSep3
        '
        Me.CMTVPrincipalSep3.Name = "CMTVPrincipalSep3"
        Me.CMTVPrincipalSep3.Size = New System.Drawing.Size(161, 6)
        '
        'CMTVPrincipalArvoreParque
        '
        Me.CMTVPrincipalArvoreParque.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVPrincipalArvoreSistemas, Me.CMTVPrincipalArvoreCenCusto, Me.CMTVPrincipalArvoreClientes, Me.CMTVPrincipalArvoreLocalizacoes})
        Me.CMTVPrincipalArvoreParque.Name = "CMTVPrincipalArvoreParque"
        Me.CMTVPrincipalArvoreParque.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalArvoreParque.Text = "Árvore Funcional"
        '
        'CMTVPrincipalArvoreSistemas
        '
        Me.CMTVPrincipalArvoreSistemas.Image = CType(resources.GetObject("CMTVPrincipalArvoreSistemas.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreSistemas.Name = "CMTVPrincipalArvoreSistemas"
        Me.CMTVPrincipalArvoreSistemas.Size = New System.Drawing.Size(149, 22)
        Me.CMTVPrincipalArvoreSistemas.Text = "Sistemas"
        '
        'CMTVPrincipalArvoreCenCusto
        '
        Me.CMTVPrincipalArvoreCenCusto.Image = CType(resources.GetObject("CMTVPrincipalArvoreCenCusto.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreCenCusto.Name = "CMTVPrincipalArvoreCenCusto"
        Me.CMTVPrincipalArvoreCenCusto.Size = New System.Drawing.Size(149, 22)
        Me.CMTVPrincipalArvoreCenCusto.Text = "Centros Custo"
        '
        'CMTVPrincipalArvoreClientes
        '
        Me.CMTVPrincipalArvoreClientes.Image = CType(resources.GetObject("CMTVPrincipalArvoreClientes.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreClientes.Name = "CMTVPrincipalArvoreClientes"
        Me.CMTVPrincipalArvoreClientes.Size = New System.Drawing.Size(149, 22)
        Me.CMTVPrincipalArvoreClientes.Text = "Clientes"
        '
        'CMTVPrincipalArvoreLocalizacoes
        '
        Me.CMTVPrincipalArvoreLocalizacoes.Image = CType(resources.GetObject("CMTVPrincipalArvoreLocalizacoes.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreLocalizacoes.Name = "CMTVPrincipalArvoreLocalizacoes"
        Me.CMTVPrincipalArvoreLocalizacoes.Size = New System.Drawing.Size(149, 22)
        Me.CMTVPrincipalArvoreLocalizacoes.Text = "Localizações"
        '
        'CMTVPrincipalArvoreMateriais
        '
        Me.CMTVPrincipalArvoreMateriais.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVPrincipalArvoreMestreArtigos, Me.CMTVPrincipalArvoreArmazem})
        Me.CMTVPrincipalArvoreMateriais.Name = "CMTVPrincipalArvoreMateriais"
        Me.CMTVPrincipalArvoreMateriais.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalArvoreMateriais.Text = "Árvore Funcional"
        '
        'CMTVPrincipalArvoreMestreArtigos
        '
        Me.CMTVPrincipalArvoreMestreArtigos.Image = CType(resources.GetObject("CMTVPrincipalArvoreMestreArtigos.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreMestreArtigos.Name = "CMTVPrincipalArvoreMestreArtigos"
        Me.CMTVPrincipalArvoreMestreArtigos.Size = New System.Drawing.Size(151, 22)
        Me.CMTVPrincipalArvoreMestreArtigos.Text = "Mestre Artigos"
        '
        'CMTVPrincipalArvoreArmazem
        '
        Me.CMTVPrincipalArvoreArmazem.Image = CType(resources.GetObject("CMTVPrincipalArvoreArmazem.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreArmazem.Name = "CMTVPrincipalArvoreArmazem"
        Me.CMTVPrincipalArvoreArmazem.Size = New System.Drawing.Size(151, 22)
        Me.CMTVPrincipalArvoreArmazem.Text = "Armazém"
        '
        'CMTVPrincipalArvoreCustos
        '
        Me.CMTVPrincipalArvoreCustos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVPrincipalArvoreDocCusto, Me.CMTVPrincipalArvoreItemCustos})
        Me.CMTVPrincipalArvoreCustos.Name = "CMTVPrincipalArvoreCustos"
        Me.CMTVPrincipalArvoreCustos.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalArvoreCustos.Text = "Árvore Funcional"
        '
        'CMTVPrincipalArvoreDocCusto
        '
        Me.CMTVPrincipalArvoreDocCusto.Image = CType(resources.GetObject("CMTVPrincipalArvoreDocCusto.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreDocCusto.Name = "CMTVPrincipalArvoreDocCusto"
        Me.CMTVPrincipalArvoreDocCusto.Size = New System.Drawing.Size(176, 22)
        Me.CMTVPrincipalArvoreDocCusto.Text = "Documentos Custo"
        '
        'CMTVPrincipalArvoreItemCustos
        '
        Me.CMTVPrincipalArvoreItemCustos.Image = CType(resources.GetObject("CMTVPrincipalArvoreItemCustos.Image"), System.Drawing.Image)
        Me.CMTVPrincipalArvoreItemCustos.Name = "CMTVPrincipalArvoreItemCustos"
        Me.CMTVPrincipalArvoreItemCustos.Size = New System.Drawing.Size(176, 22)
        Me.CMTVPrincipalArvoreItemCustos.Text = "Itens Custo"
        '
        'CMTVPrincipalSep4
        '
        Me.CMTVPrincipalSep4.Name = "CMTVPrincipalSep4"
        Me.CMTVPrincipalSep4.Size = New System.Drawing.Size(161, 6)
        '
        'CMTVPrincipalTempos
        '
        Me.CMTVPrincipalTempos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVPrincipalTemposTempoReq, Me.CMTVPrincipalTemposTempoFunc, Me.CMTVPrincipalTemposSep1, Me.CMTVPrincipalTemposTempoIndisp})
        Me.CMTVPrincipalTempos.Image = CType(resources.GetObject("CMTVPrincipalTempos.Image"), System.Drawing.Image)
        Me.CMTVPrincipalTempos.Name = "CMTVPrincipalTempos"
        Me.CMTVPrincipalTempos.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalTempos.Text = "Tempos"
        '
        'CMTVPrincipalTemposTempoReq
        '
        Me.CMTVPrincipalTemposTempoReq.Image = CType(resources.GetObject("CMTVPrincipalTemposTempoReq.Image"), System.Drawing.Image)
        Me.CMTVPrincipalTemposTempoReq.Name = "CMTVPrincipalTemposTempoReq"
        Me.CMTVPrincipalTemposTempoReq.Size = New System.Drawing.Size(197, 22)
        Me.CMTVPrincipalTemposTempoReq.Text = "Tempo Requerido"
        '
        'CMTVPrincipalTemposTempoFunc
        '
        Me.CMTVPrincipalTemposTempoFunc.Image = CType(resources.GetObject("CMTVPrincipalTemposTempoFunc.Image"), System.Drawing.Image)
        Me.CMTVPrincipalTemposTempoFunc.Name = "CMTVPrincipalTemposTempoFunc"
        Me.CMTVPrincipalTemposTempoFunc.Size = New System.Drawing.Size(197, 22)
        Me.CMTVPrincipalTemposTempoFunc.Text = "Tempo Funcionamento"
        '
        'CMTVPrincipalTemposSep1
        '
        Me.CMTVPrincipalTemposSep1.Name = "CMTVPrincipalTemposSep1"
        Me.CMTVPrincipalTemposSep1.Size = New System.Drawing.Size(194, 6)
        '
        'CMTVPrincipalTemposTempoIndisp
        '
        Me.CMTVPrincipalTemposTempoIndisp.Image = CType(resources.GetObject("CMTVPrincipalTemposTempoIndisp.Image"), System.Drawing.Image)
        Me.CMTVPrincipalTemposTempoIndisp.Name = "CMTVPrincipalTemposTempoIndisp"
        Me.CMTVPrincipalTemposTempoIndisp.Size = New System.Drawing.Size(197, 22)
        Me.CMTVPrincipalTemposTempoIndisp.Text = "Indisponibilidades"
        '
        'CMTVPrincipalSep5
        '
        Me.CMTVPrincipalSep5.Name = "CMTVPrincipalSep5"
        Me.CMTVPrincipalSep5.Size = New System.Drawing.Size(161, 6)
        '
        'CMTVPrincipalParametros
        '
        Me.CMTVPrincipalParametros.Image = CType(resources.GetObject("CMTVPrincipalParametros.Image"), System.Drawing.Image)
        Me.CMTVPrincipalParametros.Name = "CMTVPrincipalParametros"
        Me.CMTVPrincipalParametros.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalParametros.Text = "Parâmetros"
        '
        'CMTVPrincipalSep6
        '
        Me.CMTVPrincipalSep6.Name = "CMTVPrincipalSep6"
        Me.CMTVPrincipalSep6.Size = New System.Drawing.Size(161, 6)
        '
        'CMTVPrincipalActualizar
        '
        Me.CMTVPrincipalActualizar.Image = CType(resources.GetObject("CMTVPrincipalActualizar.Image"), System.Drawing.Image)
        Me.CMTVPrincipalActualizar.Name = "CMTVPrincipalActualizar"
        Me.CMTVPrincipalActualizar.Size = New System.Drawing.Size(164, 22)
        Me.CMTVPrincipalActualizar.Text = "Actualizar"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'TBLTVPrincipal
        '
        Me.TBLTVPrincipal.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.TBLTVPrincipal.ColumnCount = 2
        Me.TBLTVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLTVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLTVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTVPrincipal.Controls.Add(Me.LBTVView, 1, 0)
        Me.TBLTVPrincipal.Controls.Add(Me.LBTVPrincipal, 0, 0)
        Me.TBLTVPrincipal.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTVPrincipal.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TBLTVPrincipal.Location = New System.Drawing.Point(70, 0)
        Me.TBLTVPrincipal.Name = "TBLTVPrincipal"
        Me.TBLTVPrincipal.RowCount = 1
        Me.TBLTVPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLTVPrincipal.Size = New System.Drawing.Size(350, 70)
        Me.TBLTVPrincipal.TabIndex = 9
        '
        'LBTVView
        '
        Me.LBTVView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBTVView.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.LBTVView.Image = CType(resources.GetObject("LBTVView.Image"), System.Drawing.Image)
        Me.LBTVView.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBTVView.Location = New System.Drawing.Point(305, 16)
        Me.LBTVView.Margin = New System.Windows.Forms.Padding(15, 16, 15, 16)
        Me.LBTVView.Name = "LBTVView"
        Me.LBTVView.Size = New System.Drawing.Size(30, 38)
        Me.LBTVView.TabIndex = 0
        '
        'LBTVPrincipal
        '
        Me.LBTVPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBTVPrincipal.AutoEllipsis = True
        Me.LBTVPrincipal.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.LBTVPrincipal.Font = New System.Drawing.Font("Segoe UI Semibold", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTVPrincipal.ForeColor = System.Drawing.Color.Black
        Me.LBTVPrincipal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBTVPrincipal.Location = New System.Drawing.Point(3, 3)
        Me.LBTVPrincipal.Margin = New System.Windows.Forms.Padding(3)
        Me.LBTVPrincipal.Name = "LBTVPrincipal"
        Me.LBTVPrincipal.Padding = New System.Windows.Forms.Padding(5)
        Me.LBTVPrincipal.Size = New System.Drawing.Size(284, 64)
        Me.LBTVPrincipal.TabIndex = 0
        Me.LBTVPrincipal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBLModulos
        '
        Me.TBLModulos.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.TBLModulos.ColumnCount = 1
        Me.TBLModulos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TBLModulos.Controls.Add(Me.PBLogOut, 0, 9)
        Me.TBLModulos.Controls.Add(Me.PBAjuda, 0, 8)
        Me.TBLModulos.Controls.Add(Me.PBConfGerais, 0, 7)
        Me.TBLModulos.Controls.Add(Me.PBCustos, 0, 5)
        Me.TBLModulos.Controls.Add(Me.PBEncomendas, 0, 4)
        Me.TBLModulos.Controls.Add(Me.PBDashboard, 0, 0)
        Me.TBLModulos.Controls.Add(Me.PBMateriais, 0, 3)
        Me.TBLModulos.Controls.Add(Me.PBParque, 0, 1)
        Me.TBLModulos.Controls.Add(Me.PBTrabalhos, 0, 2)
        Me.TBLModulos.Dock = System.Windows.Forms.DockStyle.Left
        Me.TBLModulos.Location = New System.Drawing.Point(0, 0)
        Me.TBLModulos.Name = "TBLModulos"
        Me.TBLModulos.RowCount = 10
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLModulos.Size = New System.Drawing.Size(70, 626)
        Me.TBLModulos.TabIndex = 15
        '
        'PBLogOut
        '
        Me.PBLogOut.BackColor = System.Drawing.Color.Transparent
        Me.PBLogOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBLogOut.Image = CType(resources.GetObject("PBLogOut.Image"), System.Drawing.Image)
        Me.PBLogOut.Location = New System.Drawing.Point(0, 566)
        Me.PBLogOut.Margin = New System.Windows.Forms.Padding(0)
        Me.PBLogOut.Name = "PBLogOut"
        Me.PBLogOut.Size = New System.Drawing.Size(70, 60)
        Me.PBLogOut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBLogOut.TabIndex = 11
        Me.PBLogOut.TabStop = False
        '
        'PBAjuda
        '
        Me.PBAjuda.BackColor = System.Drawing.Color.Transparent
        Me.PBAjuda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBAjuda.Image = CType(resources.GetObject("PBAjuda.Image"), System.Drawing.Image)
        Me.PBAjuda.Location = New System.Drawing.Point(0, 506)
        Me.PBAjuda.Margin = New System.Windows.Forms.Padding(0)
        Me.PBAjuda.Name = "PBAjuda"
        Me.PBAjuda.Size = New System.Drawing.Size(70, 60)
        Me.PBAjuda.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBAjuda.TabIndex = 10
        Me.PBAjuda.TabStop = False
        '
        'PBConfGerais
        '
        Me.PBConfGerais.BackColor = System.Drawing.Color.Transparent
        Me.PBConfGerais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBConfGerais.Image = CType(resources.GetObject("PBConfGerais.Image"), System.Drawing.Image)
        Me.PBConfGerais.Location = New System.Drawing.Point(0, 446)
        Me.PBConfGerais.Margin = New System.Windows.Forms.Padding(0)
        Me.PBConfGerais.Name = "PBConfGerais"
        Me.PBConfGerais.Size = New System.Drawing.Size(70, 60)
        Me.PBConfGerais.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBConfGerais.TabIndex = 9
        Me.PBConfGerais.TabStop = False
        '
        'PBCustos
        '
        Me.PBCustos.BackColor = System.Drawing.Color.Transparent
        Me.PBCustos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBCustos.Image = CType(resources.GetObject("PBCustos.Image"), System.Drawing.Image)
        Me.PBCustos.Location = New System.Drawing.Point(0, 300)
        Me.PBCustos.Margin = New System.Windows.Forms.Padding(0)
        Me.PBCustos.Name = "PBCustos"
        Me.PBCustos.Size = New System.Drawing.Size(70, 60)
        Me.PBCustos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBCustos.TabIndex = 7
        Me.PBCustos.TabStop = False
        '
        'PBEncomendas
        '
        Me.PBEncomendas.BackColor = System.Drawing.Color.Transparent
        Me.PBEncomendas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBEncomendas.Image = CType(resources.GetObject("PBEncomendas.Image"), System.Drawing.Image)
        Me.PBEncomendas.Location = New System.Drawing.Point(0, 240)
        Me.PBEncomendas.Margin = New System.Windows.Forms.Padding(0)
        Me.PBEncomendas.Name = "PBEncomendas"
        Me.PBEncomendas.Size = New System.Drawing.Size(70, 60)
        Me.PBEncomendas.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBEncomendas.TabIndex = 6
        Me.PBEncomendas.TabStop = False
        '
        'PBDashboard
        '
        Me.PBDashboard.BackColor = System.Drawing.Color.Transparent
        Me.PBDashboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBDashboard.Image = CType(resources.GetObject("PBDashboard.Image"), System.Drawing.Image)
        Me.PBDashboard.Location = New System.Drawing.Point(0, 0)
        Me.PBDashboard.Margin = New System.Windows.Forms.Padding(0)
        Me.PBDashboard.Name = "PBDashboard"
        Me.PBDashboard.Size = New System.Drawing.Size(70, 60)
        Me.PBDashboard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBDashboard.TabIndex = 8
        Me.PBDashboard.TabStop = False
        '
        'PBMateriais
        '
        Me.PBMateriais.BackColor = System.Drawing.Color.Transparent
        Me.PBMateriais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBMateriais.Image = CType(resources.GetObject("PBMateriais.Image"), System.Drawing.Image)
        Me.PBMateriais.Location = New System.Drawing.Point(0, 180)
        Me.PBMateriais.Margin = New System.Windows.Forms.Padding(0)
        Me.PBMateriais.Name = "PBMateriais"
        Me.PBMateriais.Size = New System.Drawing.Size(70, 60)
        Me.PBMateriais.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBMateriais.TabIndex = 5
        Me.PBMateriais.TabStop = False
        '
        'PBParque
        '
        Me.PBParque.BackColor = System.Drawing.Color.Transparent
        Me.PBParque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBParque.Image = CType(resources.GetObject("PBParque.Image"), System.Drawing.Image)
        Me.PBParque.Location = New System.Drawing.Point(0, 60)
        Me.PBParque.Margin = New System.Windows.Forms.Padding(0)
        Me.PBParque.Name = "PBParque"
        Me.PBParque.Size = New System.Drawing.Size(70, 60)
        Me.PBParque.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBParque.TabIndex = 3
        Me.PBParque.TabStop = False
        '
        'PBTrabalhos
        '
        Me.PBTrabalhos.BackColor = System.Drawing.Color.Transparent
        Me.PBTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBTrabalhos.Image = CType(resources.GetObject("PBTrabalhos.Image"), System.Drawing.Image)
        Me.PBTrabalhos.Location = New System.Drawing.Point(0, 120)
        Me.PBTrabalhos.Margin = New System.Windows.Forms.Padding(0)
        Me.PBTrabalhos.Name = "PBTrabalhos"
        Me.PBTrabalhos.Size = New System.Drawing.Size(70, 60)
        Me.PBTrabalhos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBTrabalhos.TabIndex = 4
        Me.PBTrabalhos.TabStop = False
        '
        'LVPrincipal
        '
        Me.LVPrincipal.BackColor = System.Drawing.Color.White
        Me.LVPrincipal.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVPrincipal.ContextMenuStrip = Me.CMLVMateriais
        Me.LVPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPrincipal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPrincipal.FullRowSelect = True
        Me.LVPrincipal.HideSelection = False
        Me.LVPrincipal.Location = New System.Drawing.Point(0, 70)
        Me.LVPrincipal.Name = "LVPrincipal"
        Me.LVPrincipal.ShowItemToolTips = True
        Me.LVPrincipal.Size = New System.Drawing.Size(585, 356)
        Me.LVPrincipal.SmallImageList = Me.ImageList
        Me.LVPrincipal.TabIndex = 2
        Me.LVPrincipal.UseCompatibleStateImageBehavior = False
        Me.LVPrincipal.View = System.Windows.Forms.View.Details
        '
        'CMLVMateriais
        '
        Me.CMLVMateriais.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVMateriaisNovoMenuItem, Me.CMLVMateriaisConjuntoMenuItem, Me.CMLVMateriaisSep1, Me.CMLVMateriaisAbrirMenuItem, Me.CMLVMateriaisRepetirMenuItem, Me.CMLVMateriaisExcluirMenuItem, Me.CMLVMateriaisSep2, Me.CMLVMateriaisImprimirMenuItem, Me.CMLVMateriaisSep3, Me.CMLVMateriaisActListagemMenuItem, Me.CMLVMateriaisSep4, Me.CMLVMateriaisPedidosMatMenuItem, Me.CMLVMateriaisEntradasMenuItem, Me.CMLVMateriaisSaidasMenuItem, Me.CMLVMateriaisSep5, Me.CMLVMateriaisDocumentosMenuItem, Me.CMLVMateriaisObjAplicadosMenuItem, Me.CMLVMateriaisSubstitutosMenuItem, Me.CMLVMateriaisSep6, Me.CMLVMateriaisFornecedoresMenuItem, Me.CMLVMateriaisStockArmazensMenuItem, Me.CMLVMateriaisEstatisticasMenuItem, Me.CMLVMateriaisMovimentosMenuItem, Me.CMLVMateriaisLotesMenuItem})
        Me.CMLVMateriais.Name = "ContextMenuStrip4"
        Me.CMLVMateriais.Size = New System.Drawing.Size(178, 436)
        '
        'CMLVMateriaisNovoMenuItem
        '
        Me.CMLVMateriaisNovoMenuItem.Image = CType(resources.GetObject("CMLVMateriaisNovoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisNovoMenuItem.Name = "CMLVMateriaisNovoMenuItem"
        Me.CMLVMateriaisNovoMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisNovoMenuItem.Text = "Novo"
        '
        'CMLVMateriaisConjuntoMenuItem
        '
        Me.CMLVMateriaisConjuntoMenuItem.Image = CType(resources.GetObject("CMLVMateriaisConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisConjuntoMenuItem.Name = "CMLVMateriaisConjuntoMenuItem"
        Me.CMLVMateriaisConjuntoMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisConjuntoMenuItem.Text = "Conjunto"
        '
        'CMLVMateriaisSep1
        '
        Me.CMLVMateriaisSep1.Name = "CMLVMateriaisSep1"
        Me.CMLVMateriaisSep1.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVMateriaisAbrirMenuItem
        '
        Me.CMLVMateriaisAbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CMLVMateriaisAbrirMenuItem.Image = CType(resources.GetObject("CMLVMateriaisAbrirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisAbrirMenuItem.Name = "CMLVMateriaisAbrirMenuItem"
        Me.CMLVMateriaisAbrirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisAbrirMenuItem.Text = "Abrir"
        '
        'CMLVMateriaisRepetirMenuItem
        '
        Me.CMLVMateriaisRepetirMenuItem.Image = CType(resources.GetObject("CMLVMateriaisRepetirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisRepetirMenuItem.Name = "CMLVMateriaisRepetirMenuItem"
        Me.CMLVMateriaisRepetirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisRepetirMenuItem.Text = "Repetir"
        '
        'CMLVMateriaisExcluirMenuItem
        '
        Me.CMLVMateriaisExcluirMenuItem.Image = CType(resources.GetObject("CMLVMateriaisExcluirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisExcluirMenuItem.Name = "CMLVMateriaisExcluirMenuItem"
        Me.CMLVMateriaisExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMLVMateriaisExcluirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisExcluirMenuItem.Text = "Excluir"
        '
        'CMLVMateriaisSep2
        '
        Me.CMLVMateriaisSep2.Name = "CMLVMateriaisSep2"
        Me.CMLVMateriaisSep2.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVMateriaisImprimirMenuItem
        '
        Me.CMLVMateriaisImprimirMenuItem.Image = CType(resources.GetObject("CMLVMateriaisImprimirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisImprimirMenuItem.Name = "CMLVMateriaisImprimirMenuItem"
        Me.CMLVMateriaisImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.CMLVMateriaisImprimirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisImprimirMenuItem.Text = "Imprimir"
        '
        'CMLVMateriaisSep3
        '
        Me.CMLVMateriaisSep3.Name = "CMLVMateriaisSep3"
        Me.CMLVMateriaisSep3.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVMateriaisActListagemMenuItem
        '
        Me.CMLVMateriaisActListagemMenuItem.Image = CType(resources.GetObject("CMLVMateriaisActListagemMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisActListagemMenuItem.Name = "CMLVMateriaisActListagemMenuItem"
        Me.CMLVMateriaisActListagemMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisActListagemMenuItem.Text = "Actualizar Listagem"
        '
        'CMLVMateriaisSep4
        '
        Me.CMLVMateriaisSep4.Name = "CMLVMateriaisSep4"
        Me.CMLVMateriaisSep4.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVMateriaisPedidosMatMenuItem
        '
        Me.CMLVMateriaisPedidosMatMenuItem.Image = CType(resources.GetObject("CMLVMateriaisPedidosMatMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisPedidosMatMenuItem.Name = "CMLVMateriaisPedidosMatMenuItem"
        Me.CMLVMateriaisPedidosMatMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisPedidosMatMenuItem.Text = "Pedidos Armazém"
        '
        'CMLVMateriaisEntradasMenuItem
        '
        Me.CMLVMateriaisEntradasMenuItem.Image = CType(resources.GetObject("CMLVMateriaisEntradasMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisEntradasMenuItem.Name = "CMLVMateriaisEntradasMenuItem"
        Me.CMLVMateriaisEntradasMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisEntradasMenuItem.Text = "Entradas Armazém"
        '
        'CMLVMateriaisSaidasMenuItem
        '
        Me.CMLVMateriaisSaidasMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVMateriaisSaidasArtigoMenuItem, Me.CMLVMateriaisSaidasSep1, Me.CMLVMateriaisSaidasAbastMenuItem})
        Me.CMLVMateriaisSaidasMenuItem.Image = CType(resources.GetObject("CMLVMateriaisSaidasMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisSaidasMenuItem.Name = "CMLVMateriaisSaidasMenuItem"
        Me.CMLVMateriaisSaidasMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisSaidasMenuItem.Text = "Saídas Armazém"
        '
        'CMLVMateriaisSaidasArtigoMenuItem
        '
        Me.CMLVMateriaisSaidasArtigoMenuItem.Image = CType(resources.GetObject("CMLVMateriaisSaidasArtigoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisSaidasArtigoMenuItem.Name = "CMLVMateriaisSaidasArtigoMenuItem"
        Me.CMLVMateriaisSaidasArtigoMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CMLVMateriaisSaidasArtigoMenuItem.Text = "Artigo"
        '
        'CMLVMateriaisSaidasSep1
        '
        Me.CMLVMateriaisSaidasSep1.Name = "CMLVMateriaisSaidasSep1"
        Me.CMLVMateriaisSaidasSep1.Size = New System.Drawing.Size(151, 6)
        '
        'CMLVMateriaisSaidasAbastMenuItem
        '
        Me.CMLVMateriaisSaidasAbastMenuItem.Image = CType(resources.GetObject("CMLVMateriaisSaidasAbastMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisSaidasAbastMenuItem.Name = "CMLVMateriaisSaidasAbastMenuItem"
        Me.CMLVMateriaisSaidasAbastMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CMLVMateriaisSaidasAbastMenuItem.Text = "Abastecimento"
        '
        'CMLVMateriaisSep5
        '
        Me.CMLVMateriaisSep5.Name = "CMLVMateriaisSep5"
        Me.CMLVMateriaisSep5.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVMateriaisDocumentosMenuItem
        '
        Me.CMLVMateriaisDocumentosMenuItem.Image = CType(resources.GetObject("CMLVMateriaisDocumentosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisDocumentosMenuItem.Name = "CMLVMateriaisDocumentosMenuItem"
        Me.CMLVMateriaisDocumentosMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisDocumentosMenuItem.Text = "Documentos"
        '
        'CMLVMateriaisObjAplicadosMenuItem
        '
        Me.CMLVMateriaisObjAplicadosMenuItem.Image = CType(resources.GetObject("CMLVMateriaisObjAplicadosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisObjAplicadosMenuItem.Name = "CMLVMateriaisObjAplicadosMenuItem"
        Me.CMLVMateriaisObjAplicadosMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisObjAplicadosMenuItem.Text = "Objectos Aplicados"
        '
        'CMLVMateriaisSubstitutosMenuItem
        '
        Me.CMLVMateriaisSubstitutosMenuItem.Image = CType(resources.GetObject("CMLVMateriaisSubstitutosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisSubstitutosMenuItem.Name = "CMLVMateriaisSubstitutosMenuItem"
        Me.CMLVMateriaisSubstitutosMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisSubstitutosMenuItem.Text = "Substitutos"
        '
        'CMLVMateriaisSep6
        '
        Me.CMLVMateriaisSep6.Name = "CMLVMateriaisSep6"
        Me.CMLVMateriaisSep6.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVMateriaisFornecedoresMenuItem
        '
        Me.CMLVMateriaisFornecedoresMenuItem.Image = CType(resources.GetObject("CMLVMateriaisFornecedoresMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisFornecedoresMenuItem.Name = "CMLVMateriaisFornecedoresMenuItem"
        Me.CMLVMateriaisFornecedoresMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisFornecedoresMenuItem.Text = "Fornecedores"
        '
        'CMLVMateriaisStockArmazensMenuItem
        '
        Me.CMLVMateriaisStockArmazensMenuItem.Image = CType(resources.GetObject("CMLVMateriaisStockArmazensMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisStockArmazensMenuItem.Name = "CMLVMateriaisStockArmazensMenuItem"
        Me.CMLVMateriaisStockArmazensMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisStockArmazensMenuItem.Text = "Stock Armazéns"
        '
        'CMLVMateriaisEstatisticasMenuItem
        '
        Me.CMLVMateriaisEstatisticasMenuItem.Image = CType(resources.GetObject("CMLVMateriaisEstatisticasMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisEstatisticasMenuItem.Name = "CMLVMateriaisEstatisticasMenuItem"
        Me.CMLVMateriaisEstatisticasMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisEstatisticasMenuItem.Text = "Estatísticas"
        '
        'CMLVMateriaisMovimentosMenuItem
        '
        Me.CMLVMateriaisMovimentosMenuItem.Image = CType(resources.GetObject("CMLVMateriaisMovimentosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisMovimentosMenuItem.Name = "CMLVMateriaisMovimentosMenuItem"
        Me.CMLVMateriaisMovimentosMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisMovimentosMenuItem.Text = "Movimentos"
        '
        'CMLVMateriaisLotesMenuItem
        '
        Me.CMLVMateriaisLotesMenuItem.Image = CType(resources.GetObject("CMLVMateriaisLotesMenuItem.Image"), System.Drawing.Image)
        Me.CMLVMateriaisLotesMenuItem.Name = "CMLVMateriaisLotesMenuItem"
        Me.CMLVMateriaisLotesMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVMateriaisLotesMenuItem.Text = "Lotes"
        '
        'LVPrincipalOT
        '
        Me.LVPrincipalOT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVPrincipalOT.CellEditUseWholeCell = False
        Me.LVPrincipalOT.ContextMenuStrip = Me.CMLVTrabalhos
        Me.LVPrincipalOT.Cursor = System.Windows.Forms.Cursors.Default
        End Sub
End Class
