Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(RegEquipamento))
        Me.LBFornecedor.Location = New System.Drawing.Point(3, 0)
        Me.LBFornecedor.Name = "LBFornecedor"
        Me.LBFornecedor.Size = New System.Drawing.Size(656, 40)
        Me.LBFornecedor.TabIndex = 0
        Me.LBFornecedor.Text = "Fornecedor"
        Me.LBFornecedor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBValorActual
        '
        Me.LBValorActual.BackColor = System.Drawing.Color.White
        Me.LBValorActual.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBValorActual.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValorActual.Location = New System.Drawing.Point(303, 144)
        Me.LBValorActual.Margin = New System.Windows.Forms.Padding(3, 0, 12, 0)
        Me.LBValorActual.Name = "LBValorActual"
        Me.LBValorActual.Padding = New System.Windows.Forms.Padding(10, 8, 0, 6)
        Me.LBValorActual.Size = New System.Drawing.Size(155, 40)
        Me.LBValorActual.TabIndex = 11
        Me.LBValorActual.Text = "Valor Actual"
        Me.LBValorActual.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ValorActual
        '
        Me.ValorActual.BackColor = System.Drawing.Color.White
        Me.ValorActual.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ValorActual.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorActual.Location = New System.Drawing.Point(485, 152)
        Me.ValorActual.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ValorActual.Name = "ValorActual"
        Me.ValorActual.Size = New System.Drawing.Size(154, 25)
        Me.ValorActual.TabIndex = 12
        Me.ValorActual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AnosVida
        '
        Me.AnosVida.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.AnosVida.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.AnosVida.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AnosVida.Location = New System.Drawing.Point(315, 112)
        Me.AnosVida.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.AnosVida.MaxLength = 11
        Me.AnosVida.Name = "AnosVida"
        Me.AnosVida.Size = New System.Drawing.Size(140, 25)
        Me.AnosVida.TabIndex = 9
        Me.AnosVida.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValorCompra
        '
        Me.ValorCompra.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ValorCompra.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ValorCompra.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ValorCompra.Location = New System.Drawing.Point(485, 112)
        Me.ValorCompra.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ValorCompra.MaxLength = 11
        Me.ValorCompra.Name = "ValorCompra"
        Me.ValorCompra.Size = New System.Drawing.Size(154, 25)
        Me.ValorCompra.TabIndex = 10
        Me.ValorCompra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RegCompra
        '
        Me.RegCompra.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.RegCompra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegCompra.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RegCompra.Location = New System.Drawing.Point(140, 112)
        Me.RegCompra.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.RegCompra.MaxLength = 12
        Me.RegCompra.Name = "RegCompra"
        Me.RegCompra.Size = New System.Drawing.Size(140, 25)
        Me.RegCompra.TabIndex = 8
        Me.RegCompra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataCompra
        '
        Me.DataCompra.DateValue = ""
        Me.DataCompra.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataCompra.Location = New System.Drawing.Point(6, 112)
        Me.DataCompra.Margin = New System.Windows.Forms.Padding(6, 8, 10, 3)
        Me.DataCompra.Name = "DataCompra"
        Me.DataCompra.ReadOnlyDate = False
        Me.DataCompra.Size = New System.Drawing.Size(95, 26)
        Me.DataCompra.TabIndex = 7
        '
        'LBDataCompra
        '
        Me.LBDataCompra.BackColor = System.Drawing.Color.White
        Me.LBDataCompra.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataCompra.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataCompra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBDataCompra.Location = New System.Drawing.Point(3, 80)
        Me.LBDataCompra.Name = "LBDataCompra"
        Me.LBDataCompra.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LBDataCompra.Size = New System.Drawing.Size(124, 24)
        Me.LBDataCompra.TabIndex = 3
        Me.LBDataCompra.Text = "Data"
        Me.LBDataCompra.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBValorCompra
        '
        Me.LBValorCompra.BackColor = System.Drawing.Color.White
        Me.LBValorCompra.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBValorCompra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValorCompra.Location = New System.Drawing.Point(473, 80)
        Me.LBValorCompra.Name = "LBValorCompra"
        Me.LBValorCompra.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBValorCompra.Size = New System.Drawing.Size(186, 24)
        Me.LBValorCompra.TabIndex = 6
        Me.LBValorCompra.Text = "Valor"
        Me.LBValorCompra.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBRegCompra
        '
        Me.LBRegCompra.BackColor = System.Drawing.Color.White
        Me.LBRegCompra.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegCompra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegCompra.Location = New System.Drawing.Point(133, 80)
        Me.LBRegCompra.Name = "LBRegCompra"
        Me.LBRegCompra.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBRegCompra.Size = New System.Drawing.Size(164, 24)
        Me.LBRegCompra.TabIndex = 4
        Me.LBRegCompra.Text = "Registo"
        Me.LBRegCompra.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBAnosVida
        '
        Me.LBAnosVida.BackColor = System.Drawing.Color.White
        Me.LBAnosVida.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBAnosVida.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAnosVida.Location = New System.Drawing.Point(303, 80)
        Me.LBAnosVida.Name = "LBAnosVida"
        Me.LBAnosVida.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBAnosVida.Size = New System.Drawing.Size(164, 24)
        Me.LBAnosVida.TabIndex = 5
        Me.LBAnosVida.Text = "Anos Vida"
        Me.LBAnosVida.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLIdentificacaoFornecedor.SetColumnSpan(Me.CodFornecedor, 3)
        Me.CodFornecedor.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodFornecedor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodFornecedor.Location = New System.Drawing.Point(140, 48)
        Me.CodFornecedor.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodFornecedor.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(500, 25)
        Me.CodFornecedor.TabIndex = 2
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.Location = New System.Drawing.Point(3, 46)
        Me.Fornecedor.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(120, 30)
        Me.Fornecedor.TabIndex = 1
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 558)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 558)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 558)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Aplicar.Location = New System.Drawing.Point(831, 558)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Registo.Location = New System.Drawing.Point(72, 558)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.Text = "1 / 20"
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 558)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancelar.Location = New System.Drawing.Point(750, 558)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(669, 558)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'RegEquipamento
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(918, 589)
        Me.ControlBox = False
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.SC1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEquipamento"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Objecto"
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel1.PerformLayout()
        Me.SC1.Panel2.ResumeLayout(False)
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC1.ResumeLayout(False)
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBObjecto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC2.Panel1.ResumeLayout(False)
        Me.SC2.Panel2.ResumeLayout(False)
        CType(Me.SC2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC2.ResumeLayout(False)
        Me.TBLModulos.ResumeLayout(False)
        Me.TBLModulos.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TBLNotas.ResumeLayout(False)
        Me.TBLNotas.PerformLayout()
        Me.TBLNotasLista.ResumeLayout(False)
        Me.SCNotas.Panel1.ResumeLayout(False)
        Me.SCNotas.Panel2.ResumeLayout(False)
        Me.SCNotas.Panel2.PerformLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCNotas.ResumeLayout(False)
        Me.CMNotas.ResumeLayout(False)
        Me.TBLInfoComplementares.ResumeLayout(False)
        Me.TBLInfoComplementares.PerformLayout()
        Me.TBLInfoComplementaresViatura.ResumeLayout(False)
        Me.TBLInfoComplementaresViatura.PerformLayout()
        Me.TBLInfoComplementaresCodificacao.ResumeLayout(False)
        Me.TBLInfoComplementaresCodificacao.PerformLayout()
        Me.TBLInfoComplementaresInfo.ResumeLayout(False)
        Me.TBLInfoComplementaresInfo.PerformLayout()
        Me.TBLInfoComplementaresCalibra.ResumeLayout(False)
        Me.TBLDadosOperacionais.ResumeLayout(False)
        Me.TBLDadosOperacionais.PerformLayout()
        Me.TBLDadosOperacionaisManutencao.ResumeLayout(False)
        Me.TBLDadosOperacionaisManutencao.PerformLayout()
        Me.TBLDadosOperacionaisTempos.ResumeLayout(False)
        Me.TBLDadosOperacionaisTempos.PerformLayout()
        Me.TBLDadosOperacionaisFMD.ResumeLayout(False)
        Me.TBLDadosOperacionaisFMD.PerformLayout()
        Me.TBLDadosOperacionaisGarantia.ResumeLayout(False)
        Me.TBLDadosOperacionaisGarantia.PerformLayout()
        Me.TBLCaracteristicas.ResumeLayout(False)
        Me.TBLCaracteristicas.PerformLayout()
        Me.TBLCaracteristicas01.ResumeLayout(False)
        Me.TBLCaracteristicas01.PerformLayout()
        Me.TBLFigura.ResumeLayout(False)
        Me.TBLFigura.PerformLayout()
        Me.TBLFiguraImagem.ResumeLayout(False)
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMImagem.ResumeLayout(False)
        Me.TBLFiguraFicheiros.ResumeLayout(False)
        Me.TBLFiguraFicheiros.PerformLayout()
        Me.TBLIdentificacao.ResumeLayout(False)
        Me.TBLIdentificacao.PerformLayout()
        Me.TBLIdentificacaoLocalizacao.ResumeLayout(False)
        Me.TBLIdentificacaoLocalizacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.TBLIdentificacaoFornecedor.ResumeLayout(False)
        Me.TBLIdentificacaoFornecedor.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
