<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegPedidoMatSaidas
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
    Me.components = New System.ComponentModel.Container()
    Me.Cancelar = New System.Windows.Forms.Button()
    Me.OK = New System.Windows.Forms.Button()
    Me.TB1 = New System.Windows.Forms.TabControl()
    Me.TBRegisto = New System.Windows.Forms.TabPage()
    Me.GBImputacao = New System.Windows.Forms.GroupBox()
    Me.CenCusto = New System.Windows.Forms.Button()
    Me.LBEstadoOT = New System.Windows.Forms.Label()
    Me.EstadoOT = New System.Windows.Forms.Label()
    Me.OT = New System.Windows.Forms.Button()
    Me.CodCenCusto = New System.Windows.Forms.TextBox()
    Me.Rubrica = New System.Windows.Forms.Button()
    Me.CodRubrica = New System.Windows.Forms.TextBox()
    Me.CodOT = New System.Windows.Forms.TextBox()
    Me.Objecto = New System.Windows.Forms.Button()
    Me.CodObjecto = New System.Windows.Forms.TextBox()
    Me.GBDocCusto = New System.Windows.Forms.GroupBox()
    Me.LBRef02 = New System.Windows.Forms.Label()
    Me.LBRef01 = New System.Windows.Forms.Label()
    Me.Ref02 = New System.Windows.Forms.TextBox()
    Me.Ref01 = New System.Windows.Forms.TextBox()
    Me.DscDocCusto = New System.Windows.Forms.TextBox()
    Me.LBDscDocCusto = New System.Windows.Forms.Label()
    Me.LB1 = New System.Windows.Forms.Label()
    Me.RefDocumento = New System.Windows.Forms.TextBox()
    Me.DocCusto = New System.Windows.Forms.Button()
    Me.LBRefDocumento = New System.Windows.Forms.Label()
    Me.CodDocCusto = New System.Windows.Forms.TextBox()
    Me.CodFornecedor = New System.Windows.Forms.TextBox()
    Me.Fornecedor = New System.Windows.Forms.Button()
    Me.GBArtigo = New System.Windows.Forms.GroupBox()
    Me.LBLote = New System.Windows.Forms.Label()
    Me.Lote = New System.Windows.Forms.Button()
    Me.CodLote = New System.Windows.Forms.TextBox()
    Me.Quantidade = New System.Windows.Forms.TextBox()
    Me.LBQuantidade = New System.Windows.Forms.Label()
    Me.LVArtigos = New WindowsControl.ListViewMWW()
    Me.TBObservacoes = New System.Windows.Forms.TabPage()
    Me.GB2 = New System.Windows.Forms.GroupBox()
    Me.Observacoes = New System.Windows.Forms.TextBox()
    Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.ToolTipLote = New System.Windows.Forms.ToolTip(Me.components)
    Me.TB1.SuspendLayout()
    Me.TBRegisto.SuspendLayout()
    Me.GBImputacao.SuspendLayout()
    Me.GBDocCusto.SuspendLayout()
    Me.GBArtigo.SuspendLayout()
    Me.TBObservacoes.SuspendLayout()
    Me.GB2.SuspendLayout()
    Me.SuspendLayout()
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Cancelar.Location = New System.Drawing.Point(661, 575)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 7
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'OK
    '
    Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK.Location = New System.Drawing.Point(580, 575)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 6
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'TB1
    '
    Me.TB1.Controls.Add(Me.TBRegisto)
    Me.TB1.Controls.Add(Me.TBObservacoes)
    Me.TB1.Location = New System.Drawing.Point(12, 12)
    Me.TB1.Name = "TB1"
    Me.TB1.SelectedIndex = 0
    Me.TB1.Size = New System.Drawing.Size(724, 557)
    Me.TB1.TabIndex = 0
    '
    'TBRegisto
    '
    Me.TBRegisto.Controls.Add(Me.GBImputacao)
    Me.TBRegisto.Controls.Add(Me.GBDocCusto)
    Me.TBRegisto.Controls.Add(Me.GBArtigo)
    Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
    Me.TBRegisto.Name = "TBRegisto"
    Me.TBRegisto.Padding = New System.Windows.Forms.Padding(3)
    Me.TBRegisto.Size = New System.Drawing.Size(716, 531)
    Me.TBRegisto.TabIndex = 0
    Me.TBRegisto.Text = "Registo"
    Me.TBRegisto.UseVisualStyleBackColor = True
    '
    'GBImputacao
    '
    Me.GBImputacao.Controls.Add(Me.CenCusto)
    Me.GBImputacao.Controls.Add(Me.LBEstadoOT)
    Me.GBImputacao.Controls.Add(Me.EstadoOT)
    Me.GBImputacao.Controls.Add(Me.OT)
    Me.GBImputacao.Controls.Add(Me.CodCenCusto)
    Me.GBImputacao.Controls.Add(Me.Rubrica)
    Me.GBImputacao.Controls.Add(Me.CodRubrica)
    Me.GBImputacao.Controls.Add(Me.CodOT)
    Me.GBImputacao.Controls.Add(Me.Objecto)
    Me.GBImputacao.Controls.Add(Me.CodObjecto)
    Me.GBImputacao.Location = New System.Drawing.Point(12, 345)
    Me.GBImputacao.Name = "GBImputacao"
    Me.GBImputacao.Size = New System.Drawing.Size(692, 174)
    Me.GBImputacao.TabIndex = 2
    Me.GBImputacao.TabStop = False
    Me.GBImputacao.Text = "Imputação"
    '
    'CenCusto
    '
    Me.CenCusto.Location = New System.Drawing.Point(12, 100)
    Me.CenCusto.Name = "CenCusto"
    Me.CenCusto.Size = New System.Drawing.Size(90, 23)
    Me.CenCusto.TabIndex = 10
    Me.CenCusto.Text = "C. Custo"
    Me.CenCusto.UseVisualStyleBackColor = True
    '
    'LBEstadoOT
    '
    Me.LBEstadoOT.AutoSize = True
    Me.LBEstadoOT.Location = New System.Drawing.Point(553, 16)
    Me.LBEstadoOT.Name = "LBEstadoOT"
    Me.LBEstadoOT.Size = New System.Drawing.Size(43, 13)
    Me.LBEstadoOT.TabIndex = 2
    Me.LBEstadoOT.Text = "Estado:"
    '
    'EstadoOT
    '
    Me.EstadoOT.Location = New System.Drawing.Point(556, 32)
    Me.EstadoOT.Name = "EstadoOT"
    Me.EstadoOT.Size = New System.Drawing.Size(120, 20)
    Me.EstadoOT.TabIndex = 3
    Me.EstadoOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'OT
    '
    Me.OT.Location = New System.Drawing.Point(12, 30)
    Me.OT.Name = "OT"
    Me.OT.Size = New System.Drawing.Size(90, 23)
    Me.OT.TabIndex = 0
    Me.OT.Text = "OT"
    Me.OT.UseVisualStyleBackColor = True
    '
    'CodCenCusto
    '
    Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodCenCusto.Location = New System.Drawing.Point(108, 102)
    Me.CodCenCusto.MaxLength = 20
    Me.CodCenCusto.Name = "CodCenCusto"
    Me.CodCenCusto.Size = New System.Drawing.Size(568, 20)
    Me.CodCenCusto.TabIndex = 7
    '
    'Rubrica
    '
    Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Rubrica.ForeColor = System.Drawing.Color.Brown
    Me.Rubrica.Location = New System.Drawing.Point(12, 135)
    Me.Rubrica.Name = "Rubrica"
    Me.Rubrica.Size = New System.Drawing.Size(90, 23)
    Me.Rubrica.TabIndex = 8
    Me.Rubrica.Text = "Rubrica"
    Me.Rubrica.UseVisualStyleBackColor = True
    '
    'CodRubrica
    '
    Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodRubrica.Location = New System.Drawing.Point(108, 137)
    Me.CodRubrica.MaxLength = 20
    Me.CodRubrica.Name = "CodRubrica"
    Me.CodRubrica.Size = New System.Drawing.Size(568, 20)
    Me.CodRubrica.TabIndex = 9
    '
    'CodOT
    '
    Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodOT.Location = New System.Drawing.Point(108, 32)
    Me.CodOT.MaxLength = 12
    Me.CodOT.Name = "CodOT"
    Me.CodOT.Size = New System.Drawing.Size(438, 20)
    Me.CodOT.TabIndex = 1
    '
    'Objecto
    '
    Me.Objecto.Location = New System.Drawing.Point(12, 65)
    Me.Objecto.Name = "Objecto"
    Me.Objecto.Size = New System.Drawing.Size(90, 23)
    Me.Objecto.TabIndex = 4
    Me.Objecto.Text = "Objecto"
    Me.Objecto.UseVisualStyleBackColor = True
    '
    'CodObjecto
    '
    Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodObjecto.Location = New System.Drawing.Point(108, 67)
    Me.CodObjecto.MaxLength = 30
    Me.CodObjecto.Name = "CodObjecto"
    Me.CodObjecto.Size = New System.Drawing.Size(568, 20)
    Me.CodObjecto.TabIndex = 5
    '
    'GBDocCusto
    '
    Me.GBDocCusto.Controls.Add(Me.LBRef02)
    Me.GBDocCusto.Controls.Add(Me.LBRef01)
    Me.GBDocCusto.Controls.Add(Me.Ref02)
    Me.GBDocCusto.Controls.Add(Me.Ref01)
    Me.GBDocCusto.Controls.Add(Me.DscDocCusto)
    Me.GBDocCusto.Controls.Add(Me.LBDscDocCusto)
    Me.GBDocCusto.Controls.Add(Me.LB1)
    Me.GBDocCusto.Controls.Add(Me.RefDocumento)
    Me.GBDocCusto.Controls.Add(Me.DocCusto)
    Me.GBDocCusto.Controls.Add(Me.LBRefDocumento)
    Me.GBDocCusto.Controls.Add(Me.CodDocCusto)
    Me.GBDocCusto.Controls.Add(Me.CodFornecedor)
    Me.GBDocCusto.Controls.Add(Me.Fornecedor)
    Me.GBDocCusto.Location = New System.Drawing.Point(12, 12)
    Me.GBDocCusto.Name = "GBDocCusto"
    Me.GBDocCusto.Size = New System.Drawing.Size(692, 108)
    Me.GBDocCusto.TabIndex = 0
    Me.GBDocCusto.TabStop = False
    Me.GBDocCusto.Text = "Documento Custo"
    '
    'LBRef02
    '
    Me.LBRef02.AutoSize = True
    Me.LBRef02.Location = New System.Drawing.Point(563, 56)
    Me.LBRef02.Name = "LBRef02"
    Me.LBRef02.Size = New System.Drawing.Size(45, 13)
    Me.LBRef02.TabIndex = 11
    Me.LBRef02.Text = "Ref. 02:"
    '
    'LBRef01
    '
    Me.LBRef01.AutoSize = True
    Me.LBRef01.Location = New System.Drawing.Point(445, 56)
    Me.LBRef01.Name = "LBRef01"
    Me.LBRef01.Size = New System.Drawing.Size(42, 13)
    Me.LBRef01.TabIndex = 9
    Me.LBRef01.Text = "Ref.01:"
    '
    'Ref02
    '
    Me.Ref02.Location = New System.Drawing.Point(566, 72)
    Me.Ref02.MaxLength = 20
    Me.Ref02.Name = "Ref02"
    Me.Ref02.Size = New System.Drawing.Size(110, 20)
    Me.Ref02.TabIndex = 12
    '
    'Ref01
    '
    Me.Ref01.Location = New System.Drawing.Point(448, 72)
    Me.Ref01.MaxLength = 20
    Me.Ref01.Name = "Ref01"
    Me.Ref01.Size = New System.Drawing.Size(110, 20)
    Me.Ref01.TabIndex = 10
    '
    'DscDocCusto
    '
    Me.DscDocCusto.Location = New System.Drawing.Point(268, 32)
    Me.DscDocCusto.MaxLength = 250
    Me.DscDocCusto.Name = "DscDocCusto"
    Me.DscDocCusto.Size = New System.Drawing.Size(408, 20)
    Me.DscDocCusto.TabIndex = 6
    '
    'LBDscDocCusto
    '
    Me.LBDscDocCusto.AutoSize = True
    Me.LBDscDocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBDscDocCusto.ForeColor = System.Drawing.Color.Brown
    Me.LBDscDocCusto.Location = New System.Drawing.Point(265, 16)
    Me.LBDscDocCusto.Name = "LBDscDocCusto"
    Me.LBDscDocCusto.Size = New System.Drawing.Size(135, 13)
    Me.LBDscDocCusto.TabIndex = 5
    Me.LBDscDocCusto.Text = "Descrição Doc. Custo:"
    '
    'LB1
    '
    Me.LB1.AutoSize = True
    Me.LB1.Location = New System.Drawing.Point(140, 35)
    Me.LB1.Name = "LB1"
    Me.LB1.Size = New System.Drawing.Size(10, 13)
    Me.LB1.TabIndex = 3
    Me.LB1.Text = "-"
    Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'RefDocumento
    '
    Me.RefDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.RefDocumento.Location = New System.Drawing.Point(152, 32)
    Me.RefDocumento.MaxLength = 20
    Me.RefDocumento.Name = "RefDocumento"
    Me.RefDocumento.Size = New System.Drawing.Size(110, 20)
    Me.RefDocumento.TabIndex = 4
    '
    'DocCusto
    '
    Me.DocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DocCusto.ForeColor = System.Drawing.Color.Brown
    Me.DocCusto.Location = New System.Drawing.Point(12, 30)
    Me.DocCusto.Name = "DocCusto"
    Me.DocCusto.Size = New System.Drawing.Size(90, 23)
    Me.DocCusto.TabIndex = 0
    Me.DocCusto.Text = "Doc. Custo"
    Me.DocCusto.UseVisualStyleBackColor = True
    '
    'LBRefDocumento
    '
    Me.LBRefDocumento.AutoSize = True
    Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
    Me.LBRefDocumento.Location = New System.Drawing.Point(105, 16)
    Me.LBRefDocumento.Name = "LBRefDocumento"
    Me.LBRefDocumento.Size = New System.Drawing.Size(102, 13)
    Me.LBRefDocumento.TabIndex = 1
    Me.LBRefDocumento.Text = "Ref. Doc. Custo:"
    '
    'CodDocCusto
    '
    Me.CodDocCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodDocCusto.Location = New System.Drawing.Point(108, 32)
    Me.CodDocCusto.MaxLength = 3
    Me.CodDocCusto.Name = "CodDocCusto"
    Me.CodDocCusto.Size = New System.Drawing.Size(30, 20)
    Me.CodDocCusto.TabIndex = 2
    '
    'CodFornecedor
    '
    Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodFornecedor.Location = New System.Drawing.Point(108, 72)
    Me.CodFornecedor.MaxLength = 10
    Me.CodFornecedor.Name = "CodFornecedor"
    Me.CodFornecedor.Size = New System.Drawing.Size(334, 20)
    Me.CodFornecedor.TabIndex = 8
    '
    'Fornecedor
    '
    Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Fornecedor.ForeColor = System.Drawing.Color.MidnightBlue
    Me.Fornecedor.Location = New System.Drawing.Point(12, 70)
    Me.Fornecedor.Name = "Fornecedor"
    Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
    Me.Fornecedor.TabIndex = 7
    Me.Fornecedor.Text = "Fornecedor"
    Me.Fornecedor.UseVisualStyleBackColor = True
    '
    'GBArtigo
    '
    Me.GBArtigo.Controls.Add(Me.LBLote)
    Me.GBArtigo.Controls.Add(Me.Lote)
    Me.GBArtigo.Controls.Add(Me.CodLote)
    Me.GBArtigo.Controls.Add(Me.Quantidade)
    Me.GBArtigo.Controls.Add(Me.LBQuantidade)
    Me.GBArtigo.Controls.Add(Me.LVArtigos)
    Me.GBArtigo.Location = New System.Drawing.Point(12, 133)
    Me.GBArtigo.Name = "GBArtigo"
    Me.GBArtigo.Size = New System.Drawing.Size(692, 200)
    Me.GBArtigo.TabIndex = 1
    Me.GBArtigo.TabStop = False
    Me.GBArtigo.Text = "Artigo"
    '
    'LBLote
    '
    Me.LBLote.AutoSize = True
    Me.LBLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBLote.ForeColor = System.Drawing.Color.Brown
    Me.LBLote.Location = New System.Drawing.Point(433, 16)
    Me.LBLote.Name = "LBLote"
    Me.LBLote.Size = New System.Drawing.Size(36, 13)
    Me.LBLote.TabIndex = 0
    Me.LBLote.Text = "Lote:"
    '
    'Lote
    '
    Me.Lote.Location = New System.Drawing.Point(558, 30)
    Me.Lote.Name = "Lote"
    Me.Lote.Size = New System.Drawing.Size(25, 23)
    Me.Lote.TabIndex = 2
    Me.Lote.Text = "..."
    Me.Lote.UseVisualStyleBackColor = True
    '
    'CodLote
    '
    Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodLote.Location = New System.Drawing.Point(436, 32)
    Me.CodLote.MaxLength = 20
    Me.CodLote.Name = "CodLote"
    Me.CodLote.Size = New System.Drawing.Size(110, 20)
    Me.CodLote.TabIndex = 1
    '
    'Quantidade
    '
    Me.Quantidade.Location = New System.Drawing.Point(606, 32)
    Me.Quantidade.MaxLength = 10
    Me.Quantidade.Name = "Quantidade"
    Me.Quantidade.Size = New System.Drawing.Size(70, 20)
    Me.Quantidade.TabIndex = 4
    Me.Quantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'LBQuantidade
    '
    Me.LBQuantidade.AutoSize = True
    Me.LBQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBQuantidade.ForeColor = System.Drawing.Color.Brown
    Me.LBQuantidade.Location = New System.Drawing.Point(603, 16)
    Me.LBQuantidade.Name = "LBQuantidade"
    Me.LBQuantidade.Size = New System.Drawing.Size(49, 13)
    Me.LBQuantidade.TabIndex = 3
    Me.LBQuantidade.Text = "Quant.:"
    '
    'LVArtigos
    '
    Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LVArtigos.FullRowSelect = True
    Me.LVArtigos.HideSelection = False
    Me.LVArtigos.Location = New System.Drawing.Point(12, 60)
    Me.LVArtigos.MultiSelect = False
    Me.LVArtigos.Name = "LVArtigos"
    Me.LVArtigos.ShowItemToolTips = True
    Me.LVArtigos.Size = New System.Drawing.Size(664, 120)
    Me.LVArtigos.TabIndex = 5
    Me.LVArtigos.UseCompatibleStateImageBehavior = False
    Me.LVArtigos.View = System.Windows.Forms.View.Details
    '
    'TBObservacoes
    '
    Me.TBObservacoes.Controls.Add(Me.GB2)
    Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
    Me.TBObservacoes.Name = "TBObservacoes"
    Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
    Me.TBObservacoes.Size = New System.Drawing.Size(716, 531)
    Me.TBObservacoes.TabIndex = 1
    Me.TBObservacoes.Text = "Observações"
    Me.TBObservacoes.UseVisualStyleBackColor = True
    '
    'GB2
    '
    Me.GB2.Controls.Add(Me.Observacoes)
    Me.GB2.Location = New System.Drawing.Point(12, 12)
    Me.GB2.Name = "GB2"
    Me.GB2.Size = New System.Drawing.Size(692, 507)
    Me.GB2.TabIndex = 0
    Me.GB2.TabStop = False
    '
    'Observacoes
    '
    Me.Observacoes.AcceptsReturn = True
    Me.Observacoes.AcceptsTab = True
    Me.Observacoes.Location = New System.Drawing.Point(18, 32)
    Me.Observacoes.Multiline = True
    Me.Observacoes.Name = "Observacoes"
    Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.Observacoes.Size = New System.Drawing.Size(656, 458)
    Me.Observacoes.TabIndex = 1
    '
    'RegPedidoMatSaidas
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(748, 607)
    Me.Controls.Add(Me.TB1)
    Me.Controls.Add(Me.Cancelar)
    Me.Controls.Add(Me.OK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RegPedidoMatSaidas"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Saídas Armazém"
    Me.TB1.ResumeLayout(False)
    Me.TBRegisto.ResumeLayout(False)
    Me.GBImputacao.ResumeLayout(False)
    Me.GBImputacao.PerformLayout()
    Me.GBDocCusto.ResumeLayout(False)
    Me.GBDocCusto.PerformLayout()
    Me.GBArtigo.ResumeLayout(False)
    Me.GBArtigo.PerformLayout()
    Me.TBObservacoes.ResumeLayout(False)
    Me.GB2.ResumeLayout(False)
    Me.GB2.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Cancelar As System.Windows.Forms.Button
  Friend WithEvents OK As System.Windows.Forms.Button
  Friend WithEvents TB1 As System.Windows.Forms.TabControl
  Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
  Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
  Friend WithEvents GBDocCusto As System.Windows.Forms.GroupBox
  Friend WithEvents DscDocCusto As System.Windows.Forms.TextBox
  Friend WithEvents LBDscDocCusto As System.Windows.Forms.Label
  Friend WithEvents LB1 As System.Windows.Forms.Label
  Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
  Friend WithEvents DocCusto As System.Windows.Forms.Button
  Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
  Friend WithEvents CodDocCusto As System.Windows.Forms.TextBox
  Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
  Friend WithEvents Fornecedor As System.Windows.Forms.Button
  Friend WithEvents GBImputacao As System.Windows.Forms.GroupBox
  Friend WithEvents OT As System.Windows.Forms.Button
  Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
  Friend WithEvents Rubrica As System.Windows.Forms.Button
  Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
  Friend WithEvents CodOT As System.Windows.Forms.TextBox
  Friend WithEvents Objecto As System.Windows.Forms.Button
  Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
  Friend WithEvents GBArtigo As System.Windows.Forms.GroupBox
  Friend WithEvents GB2 As System.Windows.Forms.GroupBox
  Friend WithEvents Observacoes As System.Windows.Forms.TextBox
  Friend WithEvents LBRef02 As System.Windows.Forms.Label
  Friend WithEvents LBRef01 As System.Windows.Forms.Label
  Friend WithEvents Ref02 As System.Windows.Forms.TextBox
  Friend WithEvents Ref01 As System.Windows.Forms.TextBox
  Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
  Friend WithEvents ToolTipLote As System.Windows.Forms.ToolTip
  Friend WithEvents LBEstadoOT As System.Windows.Forms.Label
  Friend WithEvents EstadoOT As System.Windows.Forms.Label
  Friend WithEvents LVArtigos As WindowsControl.ListViewMWW
  Friend WithEvents Quantidade As System.Windows.Forms.TextBox
  Friend WithEvents LBQuantidade As System.Windows.Forms.Label
  Friend WithEvents LBLote As System.Windows.Forms.Label
  Friend WithEvents Lote As System.Windows.Forms.Button
  Friend WithEvents CodLote As System.Windows.Forms.TextBox
  Friend WithEvents CenCusto As System.Windows.Forms.Button
End Class
