Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfGerais))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLLicenciamentoEmpresa.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TBLLicenciamentoEmpresa.Size = New System.Drawing.Size(629, 620)
        Me.TBLLicenciamentoEmpresa.TabIndex = 1
        '
        'Observacoes
        '
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.Observacoes, 4)
        Me.Observacoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Observacoes.Location = New System.Drawing.Point(15, 488)
        Me.Observacoes.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Observacoes.MaximumSize = New System.Drawing.Size(518, 129)
        Me.Observacoes.MaxLength = 255
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(518, 129)
        Me.Observacoes.TabIndex = 23
        '
        'LBObservacoes
        '
        Me.LBObservacoes.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBObservacoes, 4)
        Me.LBObservacoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBObservacoes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObservacoes.Location = New System.Drawing.Point(3, 440)
        Me.LBObservacoes.Name = "LBObservacoes"
        Me.LBObservacoes.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBObservacoes.Size = New System.Drawing.Size(623, 40)
        Me.LBObservacoes.TabIndex = 22
        Me.LBObservacoes.Text = "Observações"
        Me.LBObservacoes.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Cidade
        '
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.Cidade, 2)
        Me.Cidade.Dock = System.Windows.Forms.DockStyle.Top
        Me.Cidade.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Cidade.Location = New System.Drawing.Point(15, 408)
        Me.Cidade.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Cidade.MaxLength = 75
        Me.Cidade.Name = "Cidade"
        Me.Cidade.Size = New System.Drawing.Size(245, 25)
        Me.Cidade.TabIndex = 20
        '
        'Pais
        '
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.Pais, 2)
        Me.Pais.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pais.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Pais.Location = New System.Drawing.Point(285, 408)
        Me.Pais.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Pais.MaximumSize = New System.Drawing.Size(248, 25)
        Me.Pais.MaxLength = 75
        Me.Pais.Name = "Pais"
        Me.Pais.Size = New System.Drawing.Size(248, 25)
        Me.Pais.TabIndex = 21
        '
        'LBCidade
        '
        Me.LBCidade.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBCidade, 2)
        Me.LBCidade.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCidade.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCidade.Location = New System.Drawing.Point(3, 360)
        Me.LBCidade.Name = "LBCidade"
        Me.LBCidade.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCidade.Size = New System.Drawing.Size(264, 40)
        Me.LBCidade.TabIndex = 18
        Me.LBCidade.Text = "Local / Cidade"
        Me.LBCidade.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPais
        '
        Me.LBPais.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBPais, 2)
        Me.LBPais.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPais.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPais.Location = New System.Drawing.Point(273, 360)
        Me.LBPais.Name = "LBPais"
        Me.LBPais.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPais.Size = New System.Drawing.Size(353, 40)
        Me.LBPais.TabIndex = 19
        Me.LBPais.Text = "País"
        Me.LBPais.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PaginaWeb
        '
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.PaginaWeb, 2)
        Me.PaginaWeb.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaginaWeb.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.PaginaWeb.Location = New System.Drawing.Point(285, 328)
        Me.PaginaWeb.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.PaginaWeb.MaximumSize = New System.Drawing.Size(248, 25)
        Me.PaginaWeb.MaxLength = 75
        Me.PaginaWeb.Name = "PaginaWeb"
        Me.PaginaWeb.Size = New System.Drawing.Size(248, 25)
        Me.PaginaWeb.TabIndex = 17
        '
        'CodPostal
        '
        Me.CodPostal.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodPostal.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodPostal.Location = New System.Drawing.Point(15, 328)
        Me.CodPostal.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodPostal.MaxLength = 10
        Me.CodPostal.Name = "CodPostal"
        Me.CodPostal.Size = New System.Drawing.Size(65, 25)
        Me.CodPostal.TabIndex = 15
        '
        'Localidade
        '
        Me.Localidade.Dock = System.Windows.Forms.DockStyle.Top
        Me.Localidade.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Localidade.Location = New System.Drawing.Point(105, 328)
        Me.Localidade.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Localidade.MaxLength = 75
        Me.Localidade.Name = "Localidade"
        Me.Localidade.Size = New System.Drawing.Size(155, 25)
        Me.Localidade.TabIndex = 16
        '
        'LBPaginaWeb
        '
        Me.LBPaginaWeb.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBPaginaWeb, 2)
        Me.LBPaginaWeb.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPaginaWeb.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPaginaWeb.Location = New System.Drawing.Point(273, 280)
        Me.LBPaginaWeb.Name = "LBPaginaWeb"
        Me.LBPaginaWeb.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPaginaWeb.Size = New System.Drawing.Size(353, 40)
        Me.LBPaginaWeb.TabIndex = 14
        Me.LBPaginaWeb.Text = "Página Web"
        Me.LBPaginaWeb.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodPostal
        '
        Me.LBCodPostal.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBCodPostal, 2)
        Me.LBCodPostal.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodPostal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodPostal.Location = New System.Drawing.Point(3, 280)
        Me.LBCodPostal.Name = "LBCodPostal"
        Me.LBCodPostal.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodPostal.Size = New System.Drawing.Size(264, 40)
        Me.LBCodPostal.TabIndex = 13
        Me.LBCodPostal.Text = "C. Postal"
        Me.LBCodPostal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Mail
        '
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.Mail, 2)
        Me.Mail.Dock = System.Windows.Forms.DockStyle.Top
        Me.Mail.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Mail.Location = New System.Drawing.Point(285, 248)
        Me.Mail.Margin = New System.Windows.Forms.Padding(15, 8, 15, 3)
        Me.Mail.MaximumSize = New System.Drawing.Size(248, 25)
        Me.Mail.MaxLength = 100
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(248, 25)
        Me.Mail.TabIndex = 12
        '
        'LBMail
        '
        Me.LBMail.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBMail, 2)
        Me.LBMail.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMail.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMail.Location = New System.Drawing.Point(273, 200)
        Me.LBMail.Name = "LBMail"
        Me.LBMail.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMail.Size = New System.Drawing.Size(353, 40)
        Me.LBMail.TabIndex = 11
        Me.LBMail.Text = "E-Mail"
        Me.LBMail.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Fax
        '
        Me.Fax.Dock = System.Windows.Forms.DockStyle.Top
        Me.Fax.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Fax.Location = New System.Drawing.Point(425, 168)
        Me.Fax.Margin = New System.Windows.Forms.Padding(15, 8, 15, 3)
        Me.Fax.MaximumSize = New System.Drawing.Size(113, 25)
        Me.Fax.MaxLength = 17
        Me.Fax.Name = "Fax"
        Me.Fax.Size = New System.Drawing.Size(113, 25)
        Me.Fax.TabIndex = 10
        '
        'Telefone
        '
        Me.Telefone.Dock = System.Windows.Forms.DockStyle.Top
        Me.Telefone.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Telefone.Location = New System.Drawing.Point(285, 168)
        Me.Telefone.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Telefone.MaxLength = 17
        Me.Telefone.Name = "Telefone"
        Me.Telefone.Size = New System.Drawing.Size(115, 25)
        Me.Telefone.TabIndex = 9
        '
        'Morada
        '
        Me.Morada.AcceptsReturn = True
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.Morada, 2)
        Me.Morada.Dock = System.Windows.Forms.DockStyle.Top
        Me.Morada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Morada.Location = New System.Drawing.Point(15, 168)
        Me.Morada.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Morada.MaxLength = 150
        Me.Morada.Multiline = True
        Me.Morada.Name = "Morada"
        Me.TBLLicenciamentoEmpresa.SetRowSpan(Me.Morada, 3)
        Me.Morada.Size = New System.Drawing.Size(245, 106)
        Me.Morada.TabIndex = 8
        '
        'LBFax
        '
        Me.LBFax.BackColor = System.Drawing.Color.White
        Me.LBFax.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFax.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFax.Location = New System.Drawing.Point(413, 120)
        Me.LBFax.Name = "LBFax"
        Me.LBFax.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBFax.Size = New System.Drawing.Size(213, 40)
        Me.LBFax.TabIndex = 7
        Me.LBFax.Text = "Fax"
        Me.LBFax.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBTelefone
        '
        Me.LBTelefone.BackColor = System.Drawing.Color.White
        Me.LBTelefone.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTelefone.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTelefone.Location = New System.Drawing.Point(273, 120)
        Me.LBTelefone.Name = "LBTelefone"
        Me.LBTelefone.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBTelefone.Size = New System.Drawing.Size(134, 40)
        Me.LBTelefone.TabIndex = 6
        Me.LBTelefone.Text = "Telefone"
        Me.LBTelefone.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMorada
        '
        Me.LBMorada.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBMorada, 2)
        Me.LBMorada.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMorada.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMorada.Location = New System.Drawing.Point(3, 120)
        Me.LBMorada.Name = "LBMorada"
        Me.LBMorada.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMorada.Size = New System.Drawing.Size(264, 40)
        Me.LBMorada.TabIndex = 5
        Me.LBMorada.Text = "Morada"
        Me.LBMorada.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'NIF
        '
        Me.NIF.Dock = System.Windows.Forms.DockStyle.Top
        Me.NIF.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.NIF.Location = New System.Drawing.Point(425, 88)
        Me.NIF.Margin = New System.Windows.Forms.Padding(15, 8, 15, 3)
        Me.NIF.MaximumSize = New System.Drawing.Size(113, 25)
        Me.NIF.MaxLength = 15
        Me.NIF.Name = "NIF"
        Me.NIF.Size = New System.Drawing.Size(113, 25)
        Me.NIF.TabIndex = 4
        '
        'NomComercial
        '
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.NomComercial, 3)
        Me.NomComercial.Dock = System.Windows.Forms.DockStyle.Top
        Me.NomComercial.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.NomComercial.Location = New System.Drawing.Point(15, 88)
        Me.NomComercial.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.NomComercial.MaxLength = 200
        Me.NomComercial.Name = "NomComercial"
        Me.NomComercial.Size = New System.Drawing.Size(385, 25)
        Me.NomComercial.TabIndex = 3
        '
        'LBNIF
        '
        Me.LBNIF.BackColor = System.Drawing.Color.White
        Me.LBNIF.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBNIF.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNIF.Location = New System.Drawing.Point(413, 40)
        Me.LBNIF.Name = "LBNIF"
        Me.LBNIF.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBNIF.Size = New System.Drawing.Size(213, 40)
        Me.LBNIF.TabIndex = 2
        Me.LBNIF.Text = "NIF"
        Me.LBNIF.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBNomComercial
        '
        Me.LBNomComercial.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBNomComercial, 3)
        Me.LBNomComercial.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBNomComercial.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNomComercial.Location = New System.Drawing.Point(3, 40)
        Me.LBNomComercial.Name = "LBNomComercial"
        Me.LBNomComercial.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBNomComercial.Size = New System.Drawing.Size(404, 40)
        Me.LBNomComercial.TabIndex = 1
        Me.LBNomComercial.Text = "Nome Comercial"
        Me.LBNomComercial.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBEmpresa
        '
        Me.LBEmpresa.BackColor = System.Drawing.Color.White
        Me.TBLLicenciamentoEmpresa.SetColumnSpan(Me.LBEmpresa, 4)
        Me.LBEmpresa.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBEmpresa.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEmpresa.Location = New System.Drawing.Point(3, 0)
        Me.LBEmpresa.Name = "LBEmpresa"
        Me.LBEmpresa.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBEmpresa.Size = New System.Drawing.Size(623, 40)
        Me.LBEmpresa.TabIndex = 0
        Me.LBEmpresa.Text = "Empresa"
        Me.LBEmpresa.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLGeral
        '
        Me.TBLGeral.AutoSize = True
        Me.TBLGeral.ColumnCount = 1
        Me.TBLGeral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeral.Controls.Add(Me.TBLGeralTempoInatividade, 0, 4)
        Me.TBLGeral.Controls.Add(Me.TBLGeralFicheiros, 0, 0)
        Me.TBLGeral.Controls.Add(Me.TBLGeralActualizacoes, 0, 1)
        Me.TBLGeral.Controls.Add(Me.TBLGeralActiveDirectory, 0, 2)
        Me.TBLGeral.Controls.Add(Me.TBLGeralRegAlteracoes, 0, 3)
        Me.TBLGeral.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeral.Location = New System.Drawing.Point(0, 0)
        Me.TBLGeral.Name = "TBLGeral"
        Me.TBLGeral.RowCount = 5
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.Size = New System.Drawing.Size(635, 790)
        Me.TBLGeral.TabIndex = 1
        '
        'TBLGeralTempoInatividade
        '
        Me.TBLGeralTempoInatividade.AutoSize = True
        Me.TBLGeralTempoInatividade.ColumnCount = 3
        Me.TBLGeralTempoInatividade.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 340.0!))
        Me.TBLGeralTempoInatividade.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLGeralTempoInatividade.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeralTempoInatividade.Controls.Add(Me.LBMinutos, 2, 1)
        Me.TBLGeralTempoInatividade.Controls.Add(Me.MinTempoInatividade, 1, 1)
        Me.TBLGeralTempoInatividade.Controls.Add(Me.CBTempoInatividade, 0, 1)
        Me.TBLGeralTempoInatividade.Controls.Add(Me.LBTempoInatividade, 0, 0)
        Me.TBLGeralTempoInatividade.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralTempoInatividade.Location = New System.Drawing.Point(3, 707)
        Me.TBLGeralTempoInatividade.Name = "TBLGeralTempoInatividade"
        Me.TBLGeralTempoInatividade.RowCount = 2
        Me.TBLGeralTempoInatividade.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralTempoInatividade.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralTempoInatividade.Size = New System.Drawing.Size(629, 80)
        Me.TBLGeralTempoInatividade.TabIndex = 4
        '
        'LBMinutos
        '
        Me.LBMinutos.BackColor = System.Drawing.Color.White
        Me.LBMinutos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMinutos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMinutos.Location = New System.Drawing.Point(423, 48)
        Me.LBMinutos.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.LBMinutos.Name = "LBMinutos"
        Me.LBMinutos.Padding = New System.Windows.Forms.Padding(6, 0, 0, 6)
        Me.LBMinutos.Size = New System.Drawing.Size(203, 30)
        Me.LBMinutos.TabIndex = 3
        Me.LBMinutos.Text = "minutos"
        Me.LBMinutos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'MinTempoInatividade
        '
        Me.MinTempoInatividade.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.MinTempoInatividade.Location = New System.Drawing.Point(355, 48)
        Me.MinTempoInatividade.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.MinTempoInatividade.MaxLength = 3
        Me.MinTempoInatividade.Name = "MinTempoInatividade"
        Me.MinTempoInatividade.Size = New System.Drawing.Size(55, 25)
        Me.MinTempoInatividade.TabIndex = 2
        Me.MinTempoInatividade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBTempoInatividade
        '
        Me.CBTempoInatividade.AutoSize = True
        Me.CBTempoInatividade.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBTempoInatividade.Location = New System.Drawing.Point(10, 48)
        Me.CBTempoInatividade.Margin = New System.Windows.Forms.Padding(10, 8, 3, 3)
        Me.CBTempoInatividade.Name = "CBTempoInatividade"
        Me.CBTempoInatividade.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBTempoInatividade.Size = New System.Drawing.Size(224, 25)
        Me.CBTempoInatividade.TabIndex = 1
        Me.CBTempoInatividade.Text = "Activar Tempo Inactividade"
        Me.CBTempoInatividade.UseVisualStyleBackColor = True
        '
        'LBTempoInatividade
        '
        Me.LBTempoInatividade.BackColor = System.Drawing.Color.White
        Me.TBLGeralTempoInatividade.SetColumnSpan(Me.LBTempoInatividade, 3)
        Me.LBTempoInatividade.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTempoInatividade.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTempoInatividade.Location = New System.Drawing.Point(3, 0)
        Me.LBTempoInatividade.Name = "LBTempoInatividade"
        Me.LBTempoInatividade.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBTempoInatividade.Size = New System.Drawing.Size(623, 40)
        Me.LBTempoInatividade.TabIndex = 0
        Me.LBTempoInatividade.Text = "Tempo Inactividade"
        Me.LBTempoInatividade.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLGeralFicheiros
        '
        Me.TBLGeralFicheiros.AutoSize = True
        Me.TBLGeralFicheiros.ColumnCount = 2
        Me.TBLGeralFicheiros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 500.0!))
        Me.TBLGeralFicheiros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeralFicheiros.Controls.Add(Me.CBLocImagens, 0, 6)
        Me.TBLGeralFicheiros.Controls.Add(Me.SelImagens, 1, 5)
        Me.TBLGeralFicheiros.Controls.Add(Me.LocImagens, 0, 5)
        Me.TBLGeralFicheiros.Controls.Add(Me.LBImagens, 0, 4)
        Me.TBLGeralFicheiros.Controls.Add(Me.LBDocumentos, 0, 1)
        Me.TBLGeralFicheiros.Controls.Add(Me.CBLocDocumentos, 0, 3)
        Me.TBLGeralFicheiros.Controls.Add(Me.SelDocumentos, 1, 2)
        Me.TBLGeralFicheiros.Controls.Add(Me.LocDocumentos, 0, 2)
        Me.TBLGeralFicheiros.Controls.Add(Me.LBFicheiros, 0, 0)
        Me.TBLGeralFicheiros.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralFicheiros.Location = New System.Drawing.Point(3, 3)
        Me.TBLGeralFicheiros.Name = "TBLGeralFicheiros"
        Me.TBLGeralFicheiros.RowCount = 7
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralFicheiros.Size = New System.Drawing.Size(629, 280)
        Me.TBLGeralFicheiros.TabIndex = 0
        '
        'CBLocImagens
        '
        Me.CBLocImagens.AutoSize = True
        Me.CBLocImagens.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBLocImagens.Location = New System.Drawing.Point(10, 250)
        Me.CBLocImagens.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBLocImagens.Name = "CBLocImagens"
        Me.CBLocImagens.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBLocImagens.Size = New System.Drawing.Size(309, 25)
        Me.CBLocImagens.TabIndex = 8
        Me.CBLocImagens.Text = "Copiar Ficheiros para Pasta Prédefinida"
        Me.CBLocImagens.UseVisualStyleBackColor = True
        '
        'SelImagens
        '
        Me.SelImagens.Image = CType(resources.GetObject("SelImagens.Image"), System.Drawing.Image)
        Me.SelImagens.Location = New System.Drawing.Point(503, 208)
        Me.SelImagens.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.SelImagens.Name = "SelImagens"
        Me.SelImagens.Size = New System.Drawing.Size(30, 23)
        Me.SelImagens.TabIndex = 7
        Me.SelImagens.UseVisualStyleBackColor = True
        '
        'LocImagens
        '
        Me.LocImagens.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LocImagens.Location = New System.Drawing.Point(15, 208)
        Me.LocImagens.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.LocImagens.MaxLength = 255
        Me.LocImagens.Name = "LocImagens"
        Me.LocImagens.Size = New System.Drawing.Size(475, 25)
        Me.LocImagens.TabIndex = 6
        '
        'LBImagens
        '
        Me.LBImagens.BackColor = System.Drawing.Color.White
        Me.TBLGeralFicheiros.SetColumnSpan(Me.LBImagens, 2)
        Me.LBImagens.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBImagens.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBImagens.Location = New System.Drawing.Point(3, 160)
        Me.LBImagens.Name = "LBImagens"
        Me.LBImagens.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBImagens.Size = New System.Drawing.Size(623, 40)
        Me.LBImagens.TabIndex = 5
        Me.LBImagens.Text = "Imagens"
        Me.LBImagens.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBDocumentos
        '
        Me.LBDocumentos.BackColor = System.Drawing.Color.White
        Me.TBLGeralFicheiros.SetColumnSpan(Me.LBDocumentos, 2)
        Me.LBDocumentos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDocumentos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDocumentos.Location = New System.Drawing.Point(3, 40)
        Me.LBDocumentos.Name = "LBDocumentos"
        Me.LBDocumentos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBDocumentos.Size = New System.Drawing.Size(623, 40)
        Me.LBDocumentos.TabIndex = 1
        Me.LBDocumentos.Text = "Documentos"
        Me.LBDocumentos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBLocDocumentos
        '
        Me.CBLocDocumentos.AutoSize = True
        Me.CBLocDocumentos.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBLocDocumentos.Location = New System.Drawing.Point(10, 130)
        Me.CBLocDocumentos.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBLocDocumentos.Name = "CBLocDocumentos"
        Me.CBLocDocumentos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBLocDocumentos.Size = New System.Drawing.Size(309, 25)
        Me.CBLocDocumentos.TabIndex = 4
        Me.CBLocDocumentos.Text = "Copiar Ficheiros para Pasta Prédefinida"
        Me.CBLocDocumentos.UseVisualStyleBackColor = True
        '
        'SelDocumentos
        '
        Me.SelDocumentos.Image = CType(resources.GetObject("SelDocumentos.Image"), System.Drawing.Image)
        Me.SelDocumentos.Location = New System.Drawing.Point(503, 88)
        Me.SelDocumentos.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.SelDocumentos.Name = "SelDocumentos"
        Me.SelDocumentos.Size = New System.Drawing.Size(30, 23)
        Me.SelDocumentos.TabIndex = 3
        Me.SelDocumentos.UseVisualStyleBackColor = True
        '
        'LocDocumentos
        '
        Me.LocDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocDocumentos.Location = New System.Drawing.Point(15, 88)
        Me.LocDocumentos.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.LocDocumentos.MaxLength = 255
        Me.LocDocumentos.Name = "LocDocumentos"
        Me.LocDocumentos.Size = New System.Drawing.Size(475, 25)
        Me.LocDocumentos.TabIndex = 2
        '
        'LBFicheiros
        '
        Me.LBFicheiros.BackColor = System.Drawing.Color.White
        Me.TBLGeralFicheiros.SetColumnSpan(Me.LBFicheiros, 2)
        Me.LBFicheiros.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFicheiros.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFicheiros.Location = New System.Drawing.Point(3, 0)
        Me.LBFicheiros.Name = "LBFicheiros"
        Me.LBFicheiros.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBFicheiros.Size = New System.Drawing.Size(623, 40)
        Me.LBFicheiros.TabIndex = 0
        Me.LBFicheiros.Text = "Localização Ficheiros"
        Me.LBFicheiros.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBLGeralActualizacoes
        '
        Me.TBLGeralActualizacoes.AutoSize = True
        Me.TBLGeralActualizacoes.ColumnCount = 2
        Me.TBLGeralActualizacoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 500.0!))
        Me.TBLGeralActualizacoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLGeralActualizacoes.Controls.Add(Me.CBUltVersao, 0, 2)
        Me.TBLGeralActualizacoes.Controls.Add(Me.SelFichPrograma, 1, 1)
        Me.TBLGeralActualizacoes.Controls.Add(Me.LocFichPrograma, 0, 1)
        Me.TBLGeralActualizacoes.Controls.Add(Me.LBAtualizacoes, 0, 0)
        Me.TBLGeralActualizacoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralActualizacoes.Location = New System.Drawing.Point(3, 289)
        Me.TBLGeralActualizacoes.Name = "TBLGeralActualizacoes"
        Me.TBLGeralActualizacoes.RowCount = 3
        Me.TBLGeralActualizacoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActualizacoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActualizacoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActualizacoes.Size = New System.Drawing.Size(629, 120)
        Me.TBLGeralActualizacoes.TabIndex = 1
        '
        'CBUltVersao
        '
        Me.CBUltVersao.AutoSize = True
        Me.CBUltVersao.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBUltVersao.Location = New System.Drawing.Point(10, 90)
        Me.CBUltVersao.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBUltVersao.Name = "CBUltVersao"
        Me.CBUltVersao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBUltVersao.Size = New System.Drawing.Size(383, 25)
        Me.CBUltVersao.TabIndex = 3
        Me.CBUltVersao.Text = "Garantir todos utilizadores estão na última versão"
        Me.CBUltVersao.UseVisualStyleBackColor = True
        '
        'SelFichPrograma
        '
        Me.SelFichPrograma.Image = CType(resources.GetObject("SelFichPrograma.Image"), System.Drawing.Image)
        Me.SelFichPrograma.Location = New System.Drawing.Point(503, 48)
        Me.SelFichPrograma.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.SelFichPrograma.Name = "SelFichPrograma"
        Me.SelFichPrograma.Size = New System.Drawing.Size(30, 23)
        Me.SelFichPrograma.TabIndex = 2
        Me.SelFichPrograma.UseVisualStyleBackColor = True
        '
        'LocFichPrograma
        '
        Me.LocFichPrograma.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LocFichPrograma.Location = New System.Drawing.Point(15, 48)
        Me.LocFichPrograma.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.LocFichPrograma.MaxLength = 255
        Me.LocFichPrograma.Name = "LocFichPrograma"
        Me.LocFichPrograma.Size = New System.Drawing.Size(475, 25)
        Me.LocFichPrograma.TabIndex = 1
        '
        'LBAtualizacoes
        '
        Me.LBAtualizacoes.BackColor = System.Drawing.Color.White
        Me.TBLGeralActualizacoes.SetColumnSpan(Me.LBAtualizacoes, 2)
        Me.LBAtualizacoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBAtualizacoes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAtualizacoes.Location = New System.Drawing.Point(3, 0)
        Me.LBAtualizacoes.Name = "LBAtualizacoes"
        Me.LBAtualizacoes.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBAtualizacoes.Size = New System.Drawing.Size(623, 40)
        Me.LBAtualizacoes.TabIndex = 0
        Me.LBAtualizacoes.Text = "Actualizações Automáticas"
        Me.LBAtualizacoes.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLGeralActiveDirectory
        '
        Me.TBLGeralActiveDirectory.AutoSize = True
        Me.TBLGeralActiveDirectory.ColumnCount = 1
        Me.TBLGeralActiveDirectory.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeralActiveDirectory.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLGeralActiveDirectory.Controls.Add(Me.Dominio, 0, 3)
        Me.TBLGeralActiveDirectory.Controls.Add(Me.LBDominio, 0, 2)
        Me.TBLGeralActiveDirectory.Controls.Add(Me.CBBloquearUtilizador, 0, 1)
        Me.TBLGeralActiveDirectory.Controls.Add(Me.LBActiveDirectory, 0, 0)
        Me.TBLGeralActiveDirectory.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralActiveDirectory.Location = New System.Drawing.Point(3, 415)
        Me.TBLGeralActiveDirectory.Name = "TBLGeralActiveDirectory"
        Me.TBLGeralActiveDirectory.RowCount = 4
        Me.TBLGeralActiveDirectory.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActiveDirectory.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActiveDirectory.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActiveDirectory.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralActiveDirectory.Size = New System.Drawing.Size(629, 160)
        Me.TBLGeralActiveDirectory.TabIndex = 2
        '
        'Dominio
        '
        Me.Dominio.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Dominio.Location = New System.Drawing.Point(15, 128)
        Me.Dominio.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Dominio.MaxLength = 255
        Me.Dominio.Name = "Dominio"
        Me.Dominio.Size = New System.Drawing.Size(300, 25)
        Me.Dominio.TabIndex = 3
        '
        'LBDominio
        '
        Me.LBDominio.BackColor = System.Drawing.Color.White
        Me.LBDominio.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDominio.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDominio.Location = New System.Drawing.Point(3, 80)
        Me.LBDominio.Name = "LBDominio"
        Me.LBDominio.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBDominio.Size = New System.Drawing.Size(623, 40)
        Me.LBDominio.TabIndex = 2
        Me.LBDominio.Text = "Domínio"
        Me.LBDominio.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBBloquearUtilizador
        '
        Me.CBBloquearUtilizador.AutoSize = True
        Me.CBBloquearUtilizador.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBBloquearUtilizador.Location = New System.Drawing.Point(10, 50)
        Me.CBBloquearUtilizador.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBBloquearUtilizador.Name = "CBBloquearUtilizador"
        Me.CBBloquearUtilizador.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBBloquearUtilizador.Size = New System.Drawing.Size(391, 25)
        Me.CBBloquearUtilizador.TabIndex = 1
        Me.CBBloquearUtilizador.Text = "Bloquear Utilizador se desactivado Active Directory"
        Me.CBBloquearUtilizador.UseVisualStyleBackColor = True
        '
        'LBActiveDirectory
        '
        Me.LBActiveDirectory.BackColor = System.Drawing.Color.White
        Me.LBActiveDirectory.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBActiveDirectory.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBActiveDirectory.Location = New System.Drawing.Point(3, 0)
        Me.LBActiveDirectory.Name = "LBActiveDirectory"
        Me.LBActiveDirectory.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBActiveDirectory.Size = New System.Drawing.Size(623, 40)
        Me.LBActiveDirectory.TabIndex = 0
        Me.LBActiveDirectory.Text = "Ligação Active Directory"
        Me.LBActiveDirectory.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLGeralRegAlteracoes
        '
        Me.TBLGeralRegAlteracoes.AutoSize = True
        Me.TBLGeralRegAlteracoes.ColumnCount = 1
        Me.TBLGeralRegAlteracoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeralRegAlteracoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLGeralRegAlteracoes.Controls.Add(Me.CBRegAlteracoes, 0, 1)
        Me.TBLGeralRegAlteracoes.Controls.Add(Me.CBMotAlteracoes, 0, 2)
        Me.TBLGeralRegAlteracoes.Controls.Add(Me.LBRegAlteracoes, 0, 0)
        Me.TBLGeralRegAlteracoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralRegAlteracoes.Location = New System.Drawing.Point(3, 581)
        Me.TBLGeralRegAlteracoes.Name = "TBLGeralRegAlteracoes"
        Me.TBLGeralRegAlteracoes.RowCount = 3
        Me.TBLGeralRegAlteracoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralRegAlteracoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralRegAlteracoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralRegAlteracoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLGeralRegAlteracoes.Size = New System.Drawing.Size(629, 120)
        Me.TBLGeralRegAlteracoes.TabIndex = 3
        '
        'CBRegAlteracoes
        '
        Me.CBRegAlteracoes.AutoSize = True
        Me.CBRegAlteracoes.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBRegAlteracoes.Location = New System.Drawing.Point(10, 50)
        Me.CBRegAlteracoes.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBRegAlteracoes.Name = "CBRegAlteracoes"
        Me.CBRegAlteracoes.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBRegAlteracoes.Size = New System.Drawing.Size(219, 25)
        Me.CBRegAlteracoes.TabIndex = 1
        Me.CBRegAlteracoes.Text = "Activar Registo Alterações"
        Me.CBRegAlteracoes.UseVisualStyleBackColor = True
        '
        'CBMotAlteracoes
        '
        Me.CBMotAlteracoes.AutoSize = True
        Me.CBMotAlteracoes.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBMotAlteracoes.Location = New System.Drawing.Point(10, 90)
        Me.CBMotAlteracoes.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMotAlteracoes.Name = "CBMotAlteracoes"
        Me.CBMotAlteracoes.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBMotAlteracoes.Size = New System.Drawing.Size(222, 25)
        Me.CBMotAlteracoes.TabIndex = 2
        Me.CBMotAlteracoes.Text = "Justificar Motivo Alteração"
        Me.CBMotAlteracoes.UseVisualStyleBackColor = True
        '
        'LBRegAlteracoes
        '
        Me.LBRegAlteracoes.BackColor = System.Drawing.Color.White
        Me.LBRegAlteracoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegAlteracoes.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegAlteracoes.Location = New System.Drawing.Point(3, 0)
        Me.LBRegAlteracoes.Name = "LBRegAlteracoes"
        Me.LBRegAlteracoes.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRegAlteracoes.Size = New System.Drawing.Size(623, 40)
        Me.LBRegAlteracoes.TabIndex = 0
        Me.LBRegAlteracoes.Text = "Registo Alterações"
        Me.LBRegAlteracoes.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBTitulo
        '
        Me.LBTitulo.BackColor = System.Drawing.Color.White
        Me.LBTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTitulo.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.Location = New System.Drawing.Point(0, 0)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBTitulo.Size = New System.Drawing.Size(652, 50)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Geral"
        Me.LBTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(740, 532)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(80, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancelar.Location = New System.Drawing.Point(826, 532)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(80, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'ConfGerais
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(914, 561)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.SCConfGerais)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "ConfGerais"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurações Gerais"
        Me.SCConfGerais.Panel1.ResumeLayout(False)
        Me.SCConfGerais.Panel2.ResumeLayout(False)
        CType(Me.SCConfGerais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCConfGerais.ResumeLayout(False)
        Me.TBLConfGerais.ResumeLayout(False)
        Me.TBLConfGerais.PerformLayout()
        CType(Me.PBConfGerais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TBLCustos.ResumeLayout(False)
        Me.TBLCustos.PerformLayout()
        Me.TBLCustosMoedaGlobal.ResumeLayout(False)
        Me.TBLCustosMoedaGlobal.PerformLayout()
        Me.TBLCustosOutros.ResumeLayout(False)
        Me.TBLCustosOutros.PerformLayout()
        CType(Me.NSeqRegO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLCustosRubricas.ResumeLayout(False)
        Me.TBLCustosRubricas.PerformLayout()
        Me.TBLReqCmp.ResumeLayout(False)
        Me.TBLReqCmp.PerformLayout()
        Me.TBLReqCmp02.ResumeLayout(False)
        Me.TBLReqCmp02.PerformLayout()
        Me.TBLReqCmp01.ResumeLayout(False)
        Me.TBLReqCmp01.PerformLayout()
        Me.TBLEncomendas.ResumeLayout(False)
        Me.TBLEncomendas.PerformLayout()
        Me.TBLEncomendas01.ResumeLayout(False)
        Me.TBLEncomendas01.PerformLayout()
        Me.TBLReqMat.ResumeLayout(False)
        Me.TBLReqMat.PerformLayout()
        Me.TBLReqMat03.ResumeLayout(False)
        Me.TBLReqMat03.PerformLayout()
        Me.TBLReqMat02.ResumeLayout(False)
        Me.TBLReqMat02.PerformLayout()
        Me.TBLReqMat01.ResumeLayout(False)
        Me.TBLReqMat01.PerformLayout()
        Me.TBLMateriais.ResumeLayout(False)
        Me.TBLMateriais.PerformLayout()
        Me.TBLMateriaisAnaliseABC.ResumeLayout(False)
        Me.TBLMateriaisAnaliseABC.PerformLayout()
        Me.TBLMateriaisCodArtigo.ResumeLayout(False)
        Me.TBLMateriaisCodArtigo.PerformLayout()
        CType(Me.NSeqCodArtigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NSubFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NClasse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLMateriaisGesStosk.ResumeLayout(False)
        Me.TBLMateriaisGesStosk.PerformLayout()
        Me.TBLMateriaisEntradas.ResumeLayout(False)
        Me.TBLMateriaisEntradas.PerformLayout()
        Me.TBLMateriaisSaidas.ResumeLayout(False)
        Me.TBLMateriaisSaidas.PerformLayout()
        Me.CMDocCustoSaidas.ResumeLayout(False)
        Me.TBLPedidosMan.ResumeLayout(False)
        Me.TBLPedidosMan.PerformLayout()
        Me.TBLPedidosMan06.ResumeLayout(False)
        Me.TBLPedidosMan06.PerformLayout()
        Me.TBLPedidosMan01.ResumeLayout(False)
        Me.TBLPedidosMan01.PerformLayout()
        Me.TBLPedidosMan02.ResumeLayout(False)
        Me.TBLPedidosMan02.PerformLayout()
        Me.TBLPedidosMan03.ResumeLayout(False)
        Me.TBLPedidosMan03.PerformLayout()
        Me.TBLPedidosMan04.ResumeLayout(False)
        Me.TBLPedidosMan04.PerformLayout()
        Me.TBLPedidosMan05.ResumeLayout(False)
        Me.TBLPedidosMan05.PerformLayout()
        Me.CMPedidosManTitulo.ResumeLayout(False)
        Me.TBLTrabalhos.ResumeLayout(False)
        Me.TBLTrabalhos.PerformLayout()
        Me.TBLTrabalhosOTEncerrar.ResumeLayout(False)
        Me.TBLTrabalhosOTEncerrar.PerformLayout()
        Me.TBLTrabalhosAlarmeLaranja.ResumeLayout(False)
        Me.TBLTrabalhosAlarmeLaranja.PerformLayout()
        Me.TBLTrabalhosOT.ResumeLayout(False)
        Me.TBLTrabalhosOT.PerformLayout()
        Me.TBLTrabalhosAlarmeAmarelo.ResumeLayout(False)
        Me.TBLTrabalhosAlarmeAmarelo.PerformLayout()
        Me.TBLTrabalhosOTDatas.ResumeLayout(False)
        Me.TBLTrabalhosOTDatas.PerformLayout()
        Me.TBLTrabalhosTemposExec.ResumeLayout(False)
        Me.TBLTrabalhosTemposExec.PerformLayout()
        Me.TBLTrabalhosOTTerminar.ResumeLayout(False)
        Me.TBLTrabalhosOTTerminar.PerformLayout()
        Me.TBLTrabalhosTitulo.ResumeLayout(False)
        Me.TBLTrabalhosTitulo.PerformLayout()
        Me.CMOTTitulo.ResumeLayout(False)
        Me.TBLParque.ResumeLayout(False)
        Me.TBLParque.PerformLayout()
        Me.TBLParqueHorarios.ResumeLayout(False)
        Me.TBLParqueHorarios.PerformLayout()
        Me.TBLParqueRAMO.ResumeLayout(False)
        Me.TBLParqueRAMO.PerformLayout()
        Me.TBLParqueAnaliseABC.ResumeLayout(False)
        Me.TBLParqueAnaliseABC.PerformLayout()
        Me.TBLLicenciamento.ResumeLayout(False)
        Me.TBLLicenciamento.PerformLayout()
        Me.TBLLicenciamentoRegisto.ResumeLayout(False)
        Me.TBLLicenciamentoRegisto.PerformLayout()
        Me.TBLLicenciamentoEmpresa.ResumeLayout(False)
        Me.TBLLicenciamentoEmpresa.PerformLayout()
        Me.TBLGeral.ResumeLayout(False)
        Me.TBLGeral.PerformLayout()
        Me.TBLGeralTempoInatividade.ResumeLayout(False)
        Me.TBLGeralTempoInatividade.PerformLayout()
        Me.TBLGeralFicheiros.ResumeLayout(False)
        Me.TBLGeralFicheiros.PerformLayout()
        Me.TBLGeralActualizacoes.ResumeLayout(False)
        Me.TBLGeralActualizacoes.PerformLayout()
        Me.TBLGeralActiveDirectory.ResumeLayout(False)
        Me.TBLGeralActiveDirectory.PerformLayout()
        Me.TBLGeralRegAlteracoes.ResumeLayout(False)
        Me.TBLGeralRegAlteracoes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
