Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    'NOTE: A seguinte rotina é exigida pelo Windows Form Designer
    'Pode ser modificada usando o Windows Form Designer.  
    'Não a modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEquipamento))
        '
        'CBEstadoObjecto
        '
        Me.CBEstadoObjecto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBEstadoObjecto.Size = New System.Drawing.Size(86, 25)
        Me.CBEstadoObjecto.TabIndex = 20
        Me.CBEstadoObjecto.Text = "Inativo"
        Me.CBEstadoObjecto.UseVisualStyleBackColor = True
        '
        'LBDataEstadoObjecto
        '
        Me.LBDataEstadoObjecto.BackColor = System.Drawing.Color.White
        Me.LBDataEstadoObjecto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataEstadoObjecto.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEstadoObjecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBDataEstadoObjecto.Location = New System.Drawing.Point(223, 510)
        Me.LBDataEstadoObjecto.Name = "LBDataEstadoObjecto"
        Me.LBDataEstadoObjecto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBDataEstadoObjecto.Size = New System.Drawing.Size(436, 24)
        Me.LBDataEstadoObjecto.TabIndex = 19
        Me.LBDataEstadoObjecto.Text = "Desde"
        Me.LBDataEstadoObjecto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBCriticidade
        '
        Me.CBCriticidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCriticidade.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBCriticidade.FormattingEnabled = True
        Me.CBCriticidade.Location = New System.Drawing.Point(15, 478)
        Me.CBCriticidade.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBCriticidade.Name = "CBCriticidade"
        Me.CBCriticidade.Size = New System.Drawing.Size(195, 25)
        Me.CBCriticidade.TabIndex = 18
        '
        'LBCriticidade
        '
        Me.LBCriticidade.BackColor = System.Drawing.Color.White
        Me.LBCriticidade.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCriticidade.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCriticidade.Location = New System.Drawing.Point(3, 440)
        Me.LBCriticidade.Name = "LBCriticidade"
        Me.LBCriticidade.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBCriticidade.Size = New System.Drawing.Size(214, 30)
        Me.LBCriticidade.TabIndex = 17
        Me.LBCriticidade.Text = "Criticidade"
        Me.LBCriticidade.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'RBCod05
        '
        Me.RBCod05.AutoSize = True
        Me.RBCod05.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.RBCod05.Location = New System.Drawing.Point(10, 410)
        Me.RBCod05.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.RBCod05.Name = "RBCod05"
        Me.RBCod05.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.RBCod05.Size = New System.Drawing.Size(188, 25)
        Me.RBCod05.TabIndex = 15
        Me.RBCod05.TabStop = True
        Me.RBCod05.Text = "Cód. Utilizador N.º 02"
        Me.RBCod05.UseVisualStyleBackColor = True
        '
        'RBCod04
        '
        Me.RBCod04.AutoSize = True
        Me.RBCod04.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.RBCod04.Location = New System.Drawing.Point(10, 370)
        Me.RBCod04.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.RBCod04.Name = "RBCod04"
        Me.RBCod04.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.RBCod04.Size = New System.Drawing.Size(188, 25)
        Me.RBCod04.TabIndex = 13
        Me.RBCod04.TabStop = True
        Me.RBCod04.Text = "Cód. Utilizador N.º 01"
        Me.RBCod04.UseVisualStyleBackColor = True
        '
        'RBCod03
        '
        Me.RBCod03.AutoSize = True
        Me.RBCod03.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.RBCod03.Location = New System.Drawing.Point(10, 330)
        Me.RBCod03.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.RBCod03.Name = "RBCod03"
        Me.RBCod03.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.RBCod03.Size = New System.Drawing.Size(112, 25)
        Me.RBCod03.TabIndex = 11
        Me.RBCod03.TabStop = True
        Me.RBCod03.Text = "Cód. DMM"
        Me.RBCod03.UseVisualStyleBackColor = True
        '
        'CodObjecto05
        '
        Me.CodObjecto05.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto05.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObjecto05.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodObjecto05.Location = New System.Drawing.Point(230, 408)
        Me.CodObjecto05.Margin = New System.Windows.Forms.Padding(10, 8, 26, 3)
        Me.CodObjecto05.MaximumSize = New System.Drawing.Size(406, 25)
        Me.CodObjecto05.MaxLength = 30
        Me.CodObjecto05.Name = "CodObjecto05"
        Me.CodObjecto05.Size = New System.Drawing.Size(406, 25)
        Me.CodObjecto05.TabIndex = 16
        '
        'CodObjecto04
        '
        Me.CodObjecto04.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto04.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObjecto04.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodObjecto04.Location = New System.Drawing.Point(230, 368)
        Me.CodObjecto04.Margin = New System.Windows.Forms.Padding(10, 8, 26, 3)
        Me.CodObjecto04.MaximumSize = New System.Drawing.Size(406, 25)
        Me.CodObjecto04.MaxLength = 30
        Me.CodObjecto04.Name = "CodObjecto04"
        Me.CodObjecto04.Size = New System.Drawing.Size(406, 25)
        Me.CodObjecto04.TabIndex = 14
        '
        'CodObjecto03
        '
        Me.CodObjecto03.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto03.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObjecto03.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodObjecto03.Location = New System.Drawing.Point(230, 328)
        Me.CodObjecto03.Margin = New System.Windows.Forms.Padding(10, 8, 26, 3)
        Me.CodObjecto03.MaximumSize = New System.Drawing.Size(406, 25)
        Me.CodObjecto03.MaxLength = 30
        Me.CodObjecto03.Name = "CodObjecto03"
        Me.CodObjecto03.Size = New System.Drawing.Size(406, 25)
        Me.CodObjecto03.TabIndex = 12
        '
        'CodObjecto02
        '
        Me.CodObjecto02.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto02.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObjecto02.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodObjecto02.Location = New System.Drawing.Point(230, 288)
        Me.CodObjecto02.Margin = New System.Windows.Forms.Padding(10, 8, 26, 3)
        Me.CodObjecto02.MaximumSize = New System.Drawing.Size(406, 25)
        Me.CodObjecto02.MaxLength = 30
        Me.CodObjecto02.Name = "CodObjecto02"
        Me.CodObjecto02.Size = New System.Drawing.Size(406, 25)
        Me.CodObjecto02.TabIndex = 10
        '
        'RBCod02
        '
        Me.RBCod02.AutoSize = True
        Me.RBCod02.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.RBCod02.Location = New System.Drawing.Point(10, 290)
        Me.RBCod02.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.RBCod02.Name = "RBCod02"
        Me.RBCod02.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.RBCod02.Size = New System.Drawing.Size(103, 25)
        Me.RBCod02.TabIndex = 9
        Me.RBCod02.TabStop = True
        Me.RBCod02.Text = "Matrícula"
        Me.RBCod02.UseVisualStyleBackColor = True
        '
        'CodObjecto01
        '
        Me.CodObjecto01.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto01.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObjecto01.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodObjecto01.Location = New System.Drawing.Point(230, 248)
        Me.CodObjecto01.Margin = New System.Windows.Forms.Padding(10, 8, 26, 3)
        Me.CodObjecto01.MaximumSize = New System.Drawing.Size(406, 25)
        Me.CodObjecto01.MaxLength = 30
        Me.CodObjecto01.Name = "CodObjecto01"
        Me.CodObjecto01.Size = New System.Drawing.Size(406, 25)
        Me.CodObjecto01.TabIndex = 8
        '
        'LBCodIdentificacao
        '
        Me.LBCodIdentificacao.BackColor = System.Drawing.Color.White
        Me.TBLInfoComplementaresCodificacao.SetColumnSpan(Me.LBCodIdentificacao, 4)
        Me.LBCodIdentificacao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodIdentificacao.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodIdentificacao.Location = New System.Drawing.Point(3, 200)
        Me.LBCodIdentificacao.Name = "LBCodIdentificacao"
        Me.LBCodIdentificacao.Size = New System.Drawing.Size(656, 40)
        Me.LBCodIdentificacao.TabIndex = 6
        Me.LBCodIdentificacao.Text = "Identificação"
        Me.LBCodIdentificacao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBFerramenta
        '
        Me.CBFerramenta.AutoSize = True
        Me.CBFerramenta.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBFerramenta.Location = New System.Drawing.Point(10, 173)
        Me.CBFerramenta.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBFerramenta.Name = "CBFerramenta"
        Me.CBFerramenta.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBFerramenta.Size = New System.Drawing.Size(119, 24)
        Me.CBFerramenta.TabIndex = 5
        Me.CBFerramenta.Text = "Ferramenta"
        Me.CBFerramenta.UseVisualStyleBackColor = True
        '
        'CBDMM
        '
        Me.CBDMM.AutoSize = True
        Me.CBDMM.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBDMM.Location = New System.Drawing.Point(10, 143)
        Me.CBDMM.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBDMM.Name = "CBDMM"
        Me.CBDMM.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBDMM.Size = New System.Drawing.Size(78, 24)
        Me.CBDMM.TabIndex = 4
        Me.CBDMM.Text = "DMM"
        Me.CBDMM.UseVisualStyleBackColor = True
        '
        'CBViatura
        '
        Me.CBViatura.AutoSize = True
        Me.CBViatura.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBViatura.Location = New System.Drawing.Point(10, 113)
        Me.CBViatura.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBViatura.Name = "CBViatura"
        Me.CBViatura.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBViatura.Size = New System.Drawing.Size(89, 24)
        Me.CBViatura.TabIndex = 3
        Me.CBViatura.Text = "Viatura"
        Me.CBViatura.UseVisualStyleBackColor = True
        '
        'CBParque
        '
        Me.CBParque.AutoSize = True
        Me.CBParque.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBParque.Location = New System.Drawing.Point(10, 83)
        Me.CBParque.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBParque.Name = "CBParque"
        Me.CBParque.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBParque.Size = New System.Drawing.Size(87, 24)
        Me.CBParque.TabIndex = 2
        Me.CBParque.Text = "Parque"
        Me.CBParque.UseVisualStyleBackColor = True
        '
        'LBTipo
        '
        Me.LBTipo.BackColor = System.Drawing.Color.White
        Me.TBLInfoComplementaresCodificacao.SetColumnSpan(Me.LBTipo, 4)
        Me.LBTipo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTipo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTipo.Location = New System.Drawing.Point(3, 40)
        Me.LBTipo.Name = "LBTipo"
        Me.LBTipo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBTipo.Size = New System.Drawing.Size(656, 40)
        Me.LBTipo.TabIndex = 1
        Me.LBTipo.Text = "Tipo"
        Me.LBTipo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCodigo
        '
        Me.LBCodigo.BackColor = System.Drawing.Color.White
        Me.TBLInfoComplementaresCodificacao.SetColumnSpan(Me.LBCodigo, 4)
        Me.LBCodigo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodigo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.Location = New System.Drawing.Point(3, 0)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(656, 40)
        Me.LBCodigo.TabIndex = 0
        Me.LBCodigo.Text = "Codificação"
        Me.LBCodigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RBCod01
        '
        Me.RBCod01.AutoSize = True
        Me.RBCod01.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.RBCod01.Location = New System.Drawing.Point(10, 250)
        Me.RBCod01.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.RBCod01.Name = "RBCod01"
        Me.RBCod01.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.RBCod01.Size = New System.Drawing.Size(101, 25)
        Me.RBCod01.TabIndex = 7
        Me.RBCod01.TabStop = True
        Me.RBCod01.Text = "Estrutura"
        Me.RBCod01.UseVisualStyleBackColor = True
        '
        'TBLInfoComplementaresInfo
        '
        Me.TBLInfoComplementaresInfo.AutoSize = True
        Me.TBLInfoComplementaresInfo.ColumnCount = 2
        Me.TBLInfoComplementaresInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLInfoComplementaresInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLInfoComplementaresInfo.Controls.Add(Me.CodCombustivel, 1, 2)
        Me.TBLInfoComplementaresInfo.Controls.Add(Me.Combustivel, 0, 2)
        Me.TBLInfoComplementaresInfo.Controls.Add(Me.CodFamilia, 1, 1)
        Me.TBLInfoComplementaresInfo.Controls.Add(Me.Familia, 0, 1)
        Me.TBLInfoComplementaresInfo.Controls.Add(Me.LBOutrasInf, 0, 0)
        Me.TBLInfoComplementaresInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLInfoComplementaresInfo.Location = New System.Drawing.Point(3, 623)
        Me.TBLInfoComplementaresInfo.Name = "TBLInfoComplementaresInfo"
        Me.TBLInfoComplementaresInfo.RowCount = 3
        Me.TBLInfoComplementaresInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresInfo.Size = New System.Drawing.Size(662, 120)
        Me.TBLInfoComplementaresInfo.TabIndex = 1
        '
        'CodCombustivel
        '
        Me.CodCombustivel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCombustivel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodCombustivel.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodCombustivel.Location = New System.Drawing.Point(140, 88)
        Me.CodCombustivel.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodCombustivel.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodCombustivel.MaxLength = 40
        Me.CodCombustivel.Name = "CodCombustivel"
        Me.CodCombustivel.Size = New System.Drawing.Size(500, 25)
        Me.CodCombustivel.TabIndex = 4
        '
        'Combustivel
        '
        Me.Combustivel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combustivel.Location = New System.Drawing.Point(3, 86)
        Me.Combustivel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Combustivel.Name = "Combustivel"
        Me.Combustivel.Size = New System.Drawing.Size(120, 28)
        Me.Combustivel.TabIndex = 3
        Me.Combustivel.Text = "Combustível"
        Me.Combustivel.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodFamilia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodFamilia.Location = New System.Drawing.Point(140, 48)
        Me.CodFamilia.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodFamilia.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodFamilia.MaxLength = 15
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(500, 25)
        Me.CodFamilia.TabIndex = 2
        '
        'Familia
        '
        Me.Familia.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Familia.Location = New System.Drawing.Point(3, 46)
        Me.Familia.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(120, 28)
        Me.Familia.TabIndex = 1
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'LBOutrasInf
        '
        Me.LBOutrasInf.BackColor = System.Drawing.Color.White
        Me.TBLInfoComplementaresInfo.SetColumnSpan(Me.LBOutrasInf, 4)
        Me.LBOutrasInf.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOutrasInf.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOutrasInf.Location = New System.Drawing.Point(3, 0)
        Me.LBOutrasInf.Name = "LBOutrasInf"
        Me.LBOutrasInf.Size = New System.Drawing.Size(656, 40)
        Me.LBOutrasInf.TabIndex = 0
        Me.LBOutrasInf.Text = "Outras Informações"
        Me.LBOutrasInf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBLInfoComplementaresCalibra
        '
        Me.TBLInfoComplementaresCalibra.AutoSize = True
        Me.TBLInfoComplementaresCalibra.ColumnCount = 1
        Me.TBLInfoComplementaresCalibra.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLInfoComplementaresCalibra.Controls.Add(Me.CBEstadoCalibracao, 0, 1)
        Me.TBLInfoComplementaresCalibra.Controls.Add(Me.LBEstadoCalibracao, 0, 0)
        Me.TBLInfoComplementaresCalibra.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLInfoComplementaresCalibra.Location = New System.Drawing.Point(3, 749)
        Me.TBLInfoComplementaresCalibra.Name = "TBLInfoComplementaresCalibra"
        Me.TBLInfoComplementaresCalibra.RowCount = 2
        Me.TBLInfoComplementaresCalibra.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLInfoComplementaresCalibra.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCalibra.Size = New System.Drawing.Size(662, 64)
        Me.TBLInfoComplementaresCalibra.TabIndex = 2
        '
        'CBEstadoCalibracao
        '
        Me.CBEstadoCalibracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBEstadoCalibracao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBEstadoCalibracao.FormattingEnabled = True
        Me.CBEstadoCalibracao.Location = New System.Drawing.Point(15, 32)
        Me.CBEstadoCalibracao.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBEstadoCalibracao.Name = "CBEstadoCalibracao"
        Me.CBEstadoCalibracao.Size = New System.Drawing.Size(240, 25)
        Me.CBEstadoCalibracao.TabIndex = 1
        '
        'LBEstadoCalibracao
        '
        Me.LBEstadoCalibracao.BackColor = System.Drawing.Color.White
        Me.LBEstadoCalibracao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBEstadoCalibracao.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEstadoCalibracao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBEstadoCalibracao.Location = New System.Drawing.Point(3, 0)
        Me.LBEstadoCalibracao.Name = "LBEstadoCalibracao"
        Me.LBEstadoCalibracao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBEstadoCalibracao.Size = New System.Drawing.Size(656, 24)
        Me.LBEstadoCalibracao.TabIndex = 0
        Me.LBEstadoCalibracao.Text = "Estado Calibração"
        Me.LBEstadoCalibracao.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLDadosOperacionais
        '
        Me.TBLDadosOperacionais.AutoSize = True
        Me.TBLDadosOperacionais.BackColor = System.Drawing.Color.White
        Me.TBLDadosOperacionais.ColumnCount = 1
        Me.TBLDadosOperacionais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLDadosOperacionais.Controls.Add(Me.TBLDadosOperacionaisManutencao, 0, 3)
        Me.TBLDadosOperacionais.Controls.Add(Me.TBLDadosOperacionaisTempos, 0, 0)
        Me.TBLDadosOperacionais.Controls.Add(Me.TBLDadosOperacionaisFMD, 0, 1)
        Me.TBLDadosOperacionais.Controls.Add(Me.TBLDadosOperacionaisGarantia, 0, 2)
        Me.TBLDadosOperacionais.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLDadosOperacionais.Location = New System.Drawing.Point(0, 2626)
        Me.TBLDadosOperacionais.Name = "TBLDadosOperacionais"
        Me.TBLDadosOperacionais.RowCount = 4
        Me.TBLDadosOperacionais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDadosOperacionais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDadosOperacionais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDadosOperacionais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDadosOperacionais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLDadosOperacionais.Size = New System.Drawing.Size(668, 852)
        Me.TBLDadosOperacionais.TabIndex = 3
        '
        'TBLDadosOperacionaisManutencao
        '
        Me.TBLDadosOperacionaisManutencao.AutoSize = True
        Me.TBLDadosOperacionaisManutencao.ColumnCount = 4
        Me.TBLDadosOperacionaisManutencao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisManutencao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisManutencao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisManutencao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.DataValidadeContrato, 3, 2)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.ObsManutencao, 0, 4)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.CodFornecedorManutencao, 1, 3)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.FornecedorManutencao, 0, 3)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.LBDataValidadeContrato, 3, 1)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.LBDataContrato, 1, 1)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.DataContrato, 1, 2)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.CBContrato, 0, 2)
        Me.TBLDadosOperacionaisManutencao.Controls.Add(Me.LBManutencao, 0, 0)
        Me.TBLDadosOperacionaisManutencao.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLDadosOperacionaisManutencao.Location = New System.Drawing.Point(3, 604)
        Me.TBLDadosOperacionaisManutencao.Name = "TBLDadosOperacionaisManutencao"
        Me.TBLDadosOperacionaisManutencao.RowCount = 5
        Me.TBLDadosOperacionaisManutencao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisManutencao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDadosOperacionaisManutencao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisManutencao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisManutencao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDadosOperacionaisManutencao.Size = New System.Drawing.Size(662, 245)
        Me.TBLDadosOperacionaisManutencao.TabIndex = 3
        '
        'DataValidadeContrato
        '
        Me.DataValidadeContrato.DateValue = ""
        Me.DataValidadeContrato.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataValidadeContrato.Location = New System.Drawing.Point(405, 72)
        Me.DataValidadeContrato.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.DataValidadeContrato.Name = "DataValidadeContrato"
        Me.DataValidadeContrato.ReadOnlyDate = False
        Me.DataValidadeContrato.Size = New System.Drawing.Size(95, 26)
        Me.DataValidadeContrato.TabIndex = 5
        '
        'ObsManutencao
        '
        Me.TBLDadosOperacionaisManutencao.SetColumnSpan(Me.ObsManutencao, 4)
        Me.ObsManutencao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ObsManutencao.Location = New System.Drawing.Point(3, 152)
        Me.ObsManutencao.Margin = New System.Windows.Forms.Padding(3, 8, 10, 3)
        Me.ObsManutencao.MaxLength = 200
        Me.ObsManutencao.Multiline = True
        Me.ObsManutencao.Name = "ObsManutencao"
        Me.ObsManutencao.Size = New System.Drawing.Size(636, 90)
        Me.ObsManutencao.TabIndex = 8
        '
        'CodFornecedorManutencao
        '
        Me.CodFornecedorManutencao.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLDadosOperacionaisManutencao.SetColumnSpan(Me.CodFornecedorManutencao, 3)
        Me.CodFornecedorManutencao.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodFornecedorManutencao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodFornecedorManutencao.Location = New System.Drawing.Point(140, 112)
        Me.CodFornecedorManutencao.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodFornecedorManutencao.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodFornecedorManutencao.MaxLength = 10
        Me.CodFornecedorManutencao.Name = "CodFornecedorManutencao"
        Me.CodFornecedorManutencao.Size = New System.Drawing.Size(500, 25)
        Me.CodFornecedorManutencao.TabIndex = 7
        '
        'FornecedorManutencao
        '
        Me.FornecedorManutencao.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FornecedorManutencao.Location = New System.Drawing.Point(3, 110)
        Me.FornecedorManutencao.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.FornecedorManutencao.Name = "FornecedorManutencao"
        Me.FornecedorManutencao.Size = New System.Drawing.Size(120, 28)
        Me.FornecedorManutencao.TabIndex = 6
        Me.FornecedorManutencao.Text = "Fornecedor"
        Me.FornecedorManutencao.UseVisualStyleBackColor = True
        '
        'LBDataValidadeContrato
        '
        Me.LBDataValidadeContrato.BackColor = System.Drawing.Color.White
        Me.LBDataValidadeContrato.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataValidadeContrato.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataValidadeContrato.Location = New System.Drawing.Point(393, 40)
        Me.LBDataValidadeContrato.Name = "LBDataValidadeContrato"
        Me.LBDataValidadeContrato.Padding = New System.Windows.Forms.Padding(8, 0, 0, 2)
        Me.LBDataValidadeContrato.Size = New System.Drawing.Size(266, 24)
        Me.LBDataValidadeContrato.TabIndex = 2
        Me.LBDataValidadeContrato.Text = "Válido Até"
        Me.LBDataValidadeContrato.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBDataContrato
        '
        Me.LBDataContrato.BackColor = System.Drawing.Color.White
        Me.LBDataContrato.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataContrato.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataContrato.Location = New System.Drawing.Point(133, 40)
        Me.LBDataContrato.Name = "LBDataContrato"
        Me.LBDataContrato.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBDataContrato.Size = New System.Drawing.Size(124, 24)
        Me.LBDataContrato.TabIndex = 1
        Me.LBDataContrato.Text = "Data"
        Me.LBDataContrato.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'DataContrato
        '
        Me.DataContrato.DateValue = ""
        Me.DataContrato.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataContrato.Location = New System.Drawing.Point(140, 72)
        Me.DataContrato.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.DataContrato.Name = "DataContrato"
        Me.DataContrato.ReadOnlyDate = False
        Me.DataContrato.Size = New System.Drawing.Size(95, 26)
        Me.DataContrato.TabIndex = 4
        '
        'CBContrato
        '
        Me.CBContrato.AutoSize = True
        Me.CBContrato.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBContrato.Location = New System.Drawing.Point(10, 74)
        Me.CBContrato.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBContrato.Name = "CBContrato"
        Me.CBContrato.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBContrato.Size = New System.Drawing.Size(100, 25)
        Me.CBContrato.TabIndex = 3
        Me.CBContrato.Text = "Contrato"
        Me.CBContrato.UseVisualStyleBackColor = True
        '
        'LBManutencao
        '
        Me.LBManutencao.BackColor = System.Drawing.Color.White
        Me.TBLDadosOperacionaisManutencao.SetColumnSpan(Me.LBManutencao, 4)
        Me.LBManutencao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBManutencao.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBManutencao.Location = New System.Drawing.Point(3, 0)
        Me.LBManutencao.Name = "LBManutencao"
        Me.LBManutencao.Size = New System.Drawing.Size(656, 40)
        Me.LBManutencao.TabIndex = 0
        Me.LBManutencao.Text = "Contrato Manutenção"
        Me.LBManutencao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBLDadosOperacionaisTempos
        '
        Me.TBLDadosOperacionaisTempos.AutoSize = True
        Me.TBLDadosOperacionaisTempos.ColumnCount = 1
        Me.TBLDadosOperacionaisTempos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLDadosOperacionaisTempos.Controls.Add(Me.CBTF, 0, 2)
        Me.TBLDadosOperacionaisTempos.Controls.Add(Me.GBTempos, 0, 0)
        Me.TBLDadosOperacionaisTempos.Controls.Add(Me.CBTRQ, 0, 1)
        Me.TBLDadosOperacionaisTempos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLDadosOperacionaisTempos.Location = New System.Drawing.Point(3, 3)
        Me.TBLDadosOperacionaisTempos.Name = "TBLDadosOperacionaisTempos"
        Me.TBLDadosOperacionaisTempos.RowCount = 3
        Me.TBLDadosOperacionaisTempos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisTempos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLDadosOperacionaisTempos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLDadosOperacionaisTempos.Size = New System.Drawing.Size(662, 100)
        Me.TBLDadosOperacionaisTempos.TabIndex = 0
        '
        'CBTF
        '
        Me.CBTF.AutoSize = True
        Me.CBTF.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBTF.Location = New System.Drawing.Point(10, 73)
        Me.CBTF.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBTF.Name = "CBTF"
        Me.CBTF.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBTF.Size = New System.Drawing.Size(241, 24)
        Me.CBTF.TabIndex = 2
        Me.CBTF.Text = "TF - Independente Hierarquia"
        Me.CBTF.UseVisualStyleBackColor = True
        '
        'GBTempos
        '
        Me.GBTempos.BackColor = System.Drawing.Color.White
        Me.GBTempos.Dock = System.Windows.Forms.DockStyle.Top
        Me.GBTempos.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBTempos.Location = New System.Drawing.Point(3, 0)
        Me.GBTempos.Name = "GBTempos"
        Me.GBTempos.Size = New System.Drawing.Size(656, 40)
        Me.GBTempos.TabIndex = 0
        Me.GBTempos.Text = "Tempos"
        Me.GBTempos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBTRQ
        '
        Me.CBTRQ.AutoSize = True
        Me.CBTRQ.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBTRQ.Location = New System.Drawing.Point(10, 43)
        Me.CBTRQ.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBTRQ.Name = "CBTRQ"
        Me.CBTRQ.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBTRQ.Size = New System.Drawing.Size(255, 24)
        Me.CBTRQ.TabIndex = 1
        Me.CBTRQ.Text = "TRQ - Independente Hierarquia"
        Me.CBTRQ.UseVisualStyleBackColor = True
        '
        'TBLDadosOperacionaisFMD
        '
        Me.TBLDadosOperacionaisFMD.AutoSize = True
        Me.TBLDadosOperacionaisFMD.ColumnCount = 4
        Me.TBLDadosOperacionaisFMD.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisFMD.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisFMD.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisFMD.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.CodObjContador, 1, 6)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.ObjContador, 0, 6)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.CBCalcRegistos, 0, 3)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.Reiniciar, 3, 5)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.RegParcial, 2, 5)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.UltRegisto, 1, 5)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.DataUltRegisto, 0, 5)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.LBRegParcial, 2, 4)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.LBUltRegisto, 1, 4)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.LBDataUltRegisto, 0, 4)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.LBUnidade, 1, 1)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.FMD, 0, 2)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.LBFMD, 0, 1)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.GBFMD, 0, 0)
        Me.TBLDadosOperacionaisFMD.Controls.Add(Me.CBUnidade, 1, 2)
        Me.TBLDadosOperacionaisFMD.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLDadosOperacionaisFMD.Location = New System.Drawing.Point(3, 109)
        Me.TBLDadosOperacionaisFMD.Name = "TBLDadosOperacionaisFMD"
        Me.TBLDadosOperacionaisFMD.RowCount = 7
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisFMD.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisFMD.Size = New System.Drawing.Size(662, 238)
        Me.TBLDadosOperacionaisFMD.TabIndex = 1
        '
        'CodObjContador
        '
        Me.CodObjContador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLDadosOperacionaisFMD.SetColumnSpan(Me.CodObjContador, 3)
        Me.CodObjContador.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObjContador.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodObjContador.Location = New System.Drawing.Point(140, 206)
        Me.CodObjContador.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodObjContador.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodObjContador.MaxLength = 30
        Me.CodObjContador.Name = "CodObjContador"
        Me.CodObjContador.Size = New System.Drawing.Size(500, 25)
        Me.CodObjContador.TabIndex = 14
        '
        'ObjContador
        '
        Me.ObjContador.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjContador.Location = New System.Drawing.Point(3, 204)
        Me.ObjContador.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ObjContador.Name = "ObjContador"
        Me.ObjContador.Size = New System.Drawing.Size(120, 28)
        Me.ObjContador.TabIndex = 13
        Me.ObjContador.Text = "Obj. Contador"
        Me.ObjContador.UseVisualStyleBackColor = True
        '
        'CBCalcRegistos
        '
        Me.CBCalcRegistos.AutoSize = True
        Me.TBLDadosOperacionaisFMD.SetColumnSpan(Me.CBCalcRegistos, 4)
        Me.CBCalcRegistos.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBCalcRegistos.Location = New System.Drawing.Point(10, 107)
        Me.CBCalcRegistos.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBCalcRegistos.Name = "CBCalcRegistos"
        Me.CBCalcRegistos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBCalcRegistos.Size = New System.Drawing.Size(185, 24)
        Me.CBCalcRegistos.TabIndex = 5
        Me.CBCalcRegistos.Text = "Calcular Por Registos"
        Me.CBCalcRegistos.UseVisualStyleBackColor = True
        '
        'Reiniciar
        '
        Me.Reiniciar.Image = CType(resources.GetObject("Reiniciar.Image"), System.Drawing.Image)
        Me.Reiniciar.Location = New System.Drawing.Point(393, 166)
        Me.Reiniciar.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.Reiniciar.Name = "Reiniciar"
        Me.Reiniciar.Size = New System.Drawing.Size(30, 23)
        Me.Reiniciar.TabIndex = 12
        Me.Reiniciar.UseVisualStyleBackColor = True
        '
        'RegParcial
        '
        Me.RegParcial.BackColor = System.Drawing.Color.White
        Me.RegParcial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RegParcial.Dock = System.Windows.Forms.DockStyle.Top
        Me.RegParcial.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegParcial.Location = New System.Drawing.Point(270, 166)
        Me.RegParcial.Margin = New System.Windows.Forms.Padding(10, 8, 6, 8)
        Me.RegParcial.Name = "RegParcial"
        Me.RegParcial.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.RegParcial.Size = New System.Drawing.Size(114, 24)
        Me.RegParcial.TabIndex = 11
        Me.RegParcial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltRegisto
        '
        Me.UltRegisto.BackColor = System.Drawing.Color.White
        Me.UltRegisto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UltRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltRegisto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltRegisto.Location = New System.Drawing.Point(140, 166)
        Me.UltRegisto.Margin = New System.Windows.Forms.Padding(10, 8, 6, 8)
        Me.UltRegisto.Name = "UltRegisto"
        Me.UltRegisto.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.UltRegisto.Size = New System.Drawing.Size(114, 24)
        Me.UltRegisto.TabIndex = 10
        Me.UltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataUltRegisto
        '
        Me.DataUltRegisto.BackColor = System.Drawing.Color.White
        Me.DataUltRegisto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataUltRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataUltRegisto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataUltRegisto.Location = New System.Drawing.Point(4, 166)
        Me.DataUltRegisto.Margin = New System.Windows.Forms.Padding(4, 8, 6, 8)
        Me.DataUltRegisto.Name = "DataUltRegisto"
        Me.DataUltRegisto.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.DataUltRegisto.Size = New System.Drawing.Size(120, 24)
        Me.DataUltRegisto.TabIndex = 9
        Me.DataUltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBRegParcial
        '
        Me.LBRegParcial.BackColor = System.Drawing.Color.White
        Me.LBRegParcial.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegParcial.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegParcial.Location = New System.Drawing.Point(263, 134)
        Me.LBRegParcial.Name = "LBRegParcial"
        Me.LBRegParcial.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBRegParcial.Size = New System.Drawing.Size(124, 24)
        Me.LBRegParcial.TabIndex = 8
        Me.LBRegParcial.Text = "Reg. Parcial"
        Me.LBRegParcial.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBUltRegisto
        '
        Me.LBUltRegisto.BackColor = System.Drawing.Color.White
        Me.LBUltRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBUltRegisto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUltRegisto.Location = New System.Drawing.Point(133, 134)
        Me.LBUltRegisto.Name = "LBUltRegisto"
        Me.LBUltRegisto.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBUltRegisto.Size = New System.Drawing.Size(124, 24)
        Me.LBUltRegisto.TabIndex = 7
        Me.LBUltRegisto.Text = "Último Reg."
        Me.LBUltRegisto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBDataUltRegisto
        '
        Me.LBDataUltRegisto.BackColor = System.Drawing.Color.White
        Me.LBDataUltRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataUltRegisto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataUltRegisto.Location = New System.Drawing.Point(3, 134)
        Me.LBDataUltRegisto.Name = "LBDataUltRegisto"
        Me.LBDataUltRegisto.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LBDataUltRegisto.Size = New System.Drawing.Size(124, 24)
        Me.LBDataUltRegisto.TabIndex = 6
        Me.LBDataUltRegisto.Text = "Data"
        Me.LBDataUltRegisto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBUnidade
        '
        Me.LBUnidade.BackColor = System.Drawing.Color.White
        Me.LBUnidade.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBUnidade.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUnidade.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBUnidade.Location = New System.Drawing.Point(133, 40)
        Me.LBUnidade.Name = "LBUnidade"
        Me.LBUnidade.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBUnidade.Size = New System.Drawing.Size(124, 24)
        Me.LBUnidade.TabIndex = 2
        Me.LBUnidade.Text = "Unidade"
        Me.LBUnidade.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'FMD
        '
        Me.FMD.Dock = System.Windows.Forms.DockStyle.Top
        Me.FMD.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FMD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FMD.Location = New System.Drawing.Point(4, 72)
        Me.FMD.Margin = New System.Windows.Forms.Padding(4, 8, 6, 8)
        Me.FMD.MaxLength = 11
        Me.FMD.Name = "FMD"
        Me.FMD.Size = New System.Drawing.Size(120, 25)
        Me.FMD.TabIndex = 3
        Me.FMD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBFMD
        '
        Me.LBFMD.BackColor = System.Drawing.Color.White
        Me.LBFMD.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFMD.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFMD.Location = New System.Drawing.Point(3, 40)
        Me.LBFMD.Name = "LBFMD"
        Me.LBFMD.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LBFMD.Size = New System.Drawing.Size(124, 24)
        Me.LBFMD.TabIndex = 1
        Me.LBFMD.Text = "FMD"
        Me.LBFMD.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GBFMD
        '
        Me.GBFMD.BackColor = System.Drawing.Color.White
        Me.TBLDadosOperacionaisFMD.SetColumnSpan(Me.GBFMD, 4)
        Me.GBFMD.Dock = System.Windows.Forms.DockStyle.Top
        Me.GBFMD.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBFMD.Location = New System.Drawing.Point(3, 0)
        Me.GBFMD.Name = "GBFMD"
        Me.GBFMD.Size = New System.Drawing.Size(656, 40)
        Me.GBFMD.TabIndex = 0
        Me.GBFMD.Text = "Funcionamento Médio Diário"
        Me.GBFMD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBUnidade
        '
        Me.CBUnidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUnidade.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBUnidade.FormattingEnabled = True
        Me.CBUnidade.Location = New System.Drawing.Point(140, 72)
        Me.CBUnidade.Margin = New System.Windows.Forms.Padding(10, 8, 6, 8)
        Me.CBUnidade.Name = "CBUnidade"
        Me.CBUnidade.Size = New System.Drawing.Size(114, 25)
        Me.CBUnidade.TabIndex = 4
        '
        'TBLDadosOperacionaisGarantia
        '
        Me.TBLDadosOperacionaisGarantia.AutoSize = True
        Me.TBLDadosOperacionaisGarantia.ColumnCount = 4
        Me.TBLDadosOperacionaisGarantia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisGarantia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisGarantia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLDadosOperacionaisGarantia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.ObsGarantia, 0, 4)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.CodFornecedorGarantia, 1, 3)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.FornecedorGarantia, 0, 3)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.RegGarantia, 3, 2)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.LBRegGarantia, 3, 1)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.LBDataGarantia, 1, 1)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.DataGarantia, 1, 2)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.CBGarantia, 0, 2)
        Me.TBLDadosOperacionaisGarantia.Controls.Add(Me.LBGarantia, 0, 0)
        Me.TBLDadosOperacionaisGarantia.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLDadosOperacionaisGarantia.Location = New System.Drawing.Point(3, 353)
        Me.TBLDadosOperacionaisGarantia.Name = "TBLDadosOperacionaisGarantia"
        Me.TBLDadosOperacionaisGarantia.RowCount = 5
        Me.TBLDadosOperacionaisGarantia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisGarantia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLDadosOperacionaisGarantia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisGarantia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLDadosOperacionaisGarantia.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLDadosOperacionaisGarantia.Size = New System.Drawing.Size(662, 245)
        Me.TBLDadosOperacionaisGarantia.TabIndex = 2
        '
        'ObsGarantia
        '
        Me.TBLDadosOperacionaisGarantia.SetColumnSpan(Me.ObsGarantia, 4)
        Me.ObsGarantia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ObsGarantia.Location = New System.Drawing.Point(3, 152)
        Me.ObsGarantia.Margin = New System.Windows.Forms.Padding(3, 8, 10, 3)
        Me.ObsGarantia.MaxLength = 200
        Me.ObsGarantia.Multiline = True
        Me.ObsGarantia.Name = "ObsGarantia"
        Me.ObsGarantia.Size = New System.Drawing.Size(636, 90)
        Me.ObsGarantia.TabIndex = 8
        '
        'CodFornecedorGarantia
        '
        Me.CodFornecedorGarantia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLDadosOperacionaisGarantia.SetColumnSpan(Me.CodFornecedorGarantia, 3)
        Me.CodFornecedorGarantia.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodFornecedorGarantia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodFornecedorGarantia.Location = New System.Drawing.Point(140, 112)
        Me.CodFornecedorGarantia.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodFornecedorGarantia.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodFornecedorGarantia.MaxLength = 10
        Me.CodFornecedorGarantia.Name = "CodFornecedorGarantia"
        Me.CodFornecedorGarantia.Size = New System.Drawing.Size(500, 25)
        Me.CodFornecedorGarantia.TabIndex = 7
        '
        'FornecedorGarantia
        '
        Me.FornecedorGarantia.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FornecedorGarantia.Location = New System.Drawing.Point(3, 110)
        Me.FornecedorGarantia.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.FornecedorGarantia.Name = "FornecedorGarantia"
        Me.FornecedorGarantia.Size = New System.Drawing.Size(120, 28)
        Me.FornecedorGarantia.TabIndex = 6
        Me.FornecedorGarantia.Text = "Fornecedor"
        Me.FornecedorGarantia.UseVisualStyleBackColor = True
        '
        'RegGarantia
        '
        Me.RegGarantia.Dock = System.Windows.Forms.DockStyle.Top
        Me.RegGarantia.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegGarantia.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RegGarantia.Location = New System.Drawing.Point(400, 72)
        Me.RegGarantia.Margin = New System.Windows.Forms.Padding(10, 8, 22, 3)
        Me.RegGarantia.MaxLength = 11
        Me.RegGarantia.Name = "RegGarantia"
        Me.RegGarantia.Size = New System.Drawing.Size(240, 25)
        Me.RegGarantia.TabIndex = 5
        Me.RegGarantia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegGarantia
        '
        Me.LBRegGarantia.BackColor = System.Drawing.Color.White
        Me.LBRegGarantia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegGarantia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegGarantia.Location = New System.Drawing.Point(393, 40)
        Me.LBRegGarantia.Name = "LBRegGarantia"
        Me.LBRegGarantia.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBRegGarantia.Size = New System.Drawing.Size(266, 24)
        Me.LBRegGarantia.TabIndex = 2
        Me.LBRegGarantia.Text = "Registo"
        Me.LBRegGarantia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBDataGarantia
        '
        Me.LBDataGarantia.BackColor = System.Drawing.Color.White
        Me.LBDataGarantia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataGarantia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataGarantia.Location = New System.Drawing.Point(133, 40)
        Me.LBDataGarantia.Name = "LBDataGarantia"
        Me.LBDataGarantia.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBDataGarantia.Size = New System.Drawing.Size(124, 24)
        Me.LBDataGarantia.TabIndex = 1
        Me.LBDataGarantia.Text = "Data"
        Me.LBDataGarantia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'DataGarantia
        '
        Me.DataGarantia.DateValue = ""
        Me.DataGarantia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataGarantia.Location = New System.Drawing.Point(140, 72)
        Me.DataGarantia.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.DataGarantia.Name = "DataGarantia"
        Me.DataGarantia.ReadOnlyDate = False
        Me.DataGarantia.Size = New System.Drawing.Size(95, 26)
        Me.DataGarantia.TabIndex = 4
        '
        'CBGarantia
        '
        Me.CBGarantia.AutoSize = True
        Me.CBGarantia.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBGarantia.Location = New System.Drawing.Point(10, 74)
        Me.CBGarantia.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBGarantia.Name = "CBGarantia"
        Me.CBGarantia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBGarantia.Size = New System.Drawing.Size(98, 25)
        Me.CBGarantia.TabIndex = 3
        Me.CBGarantia.Text = "Garantia"
        Me.CBGarantia.UseVisualStyleBackColor = True
        '
        'LBGarantia
        '
        Me.LBGarantia.BackColor = System.Drawing.Color.White
        Me.TBLDadosOperacionaisGarantia.SetColumnSpan(Me.LBGarantia, 4)
        Me.LBGarantia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBGarantia.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBGarantia.Location = New System.Drawing.Point(3, 0)
        Me.LBGarantia.Name = "LBGarantia"
        Me.LBGarantia.Size = New System.Drawing.Size(656, 40)
        Me.LBGarantia.TabIndex = 0
        Me.LBGarantia.Text = "Garantia"
        Me.LBGarantia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBLCaracteristicas
        '
        Me.TBLCaracteristicas.AutoSize = True
        Me.TBLCaracteristicas.BackColor = System.Drawing.Color.White
        Me.TBLCaracteristicas.ColumnCount = 1
        Me.TBLCaracteristicas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLCaracteristicas.Controls.Add(Me.TBLCaracteristicas01, 0, 0)
        Me.TBLCaracteristicas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLCaracteristicas.Location = New System.Drawing.Point(0, 1020)
        Me.TBLCaracteristicas.Name = "TBLCaracteristicas"
        Me.TBLCaracteristicas.RowCount = 1
        Me.TBLCaracteristicas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLCaracteristicas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCaracteristicas.Size = New System.Drawing.Size(668, 1606)
        Me.TBLCaracteristicas.TabIndex = 2
        '
        'TBLCaracteristicas01
        '
        Me.TBLCaracteristicas01.AutoSize = True
        Me.TBLCaracteristicas01.ColumnCount = 3
        Me.TBLCaracteristicas01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLCaracteristicas01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 270.0!))
        Me.TBLCaracteristicas01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLCaracteristicas01.Controls.Add(Me.Car40, 2, 39)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar40, 1, 39)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB40, 0, 39)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car39, 2, 38)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar39, 1, 38)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB39, 0, 38)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car38, 2, 37)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar38, 1, 37)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB38, 0, 37)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car37, 2, 36)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar37, 1, 36)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB37, 0, 36)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car36, 2, 35)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar36, 1, 35)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB36, 0, 35)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car35, 2, 34)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar35, 1, 34)
    End Sub

End Class
