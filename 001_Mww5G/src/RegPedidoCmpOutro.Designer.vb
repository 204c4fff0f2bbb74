<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegPedidoCmpOutro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPedidoCmpOutro))
        Me.Registo = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBUrgencia = New System.Windows.Forms.Label()
        Me.CBUrgencia = New System.Windows.Forms.ComboBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.LBDscRegisto = New System.Windows.Forms.Label()
        Me.LBItem = New System.Windows.Forms.Label()
        Me.Item = New System.Windows.Forms.Label()
        Me.DscRegisto = New System.Windows.Forms.TextBox()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.TBPedido = New System.Windows.Forms.TabControl()
        Me.TBImputacao = New System.Windows.Forms.TabPage()
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OT = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.GBObservacoes = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.TBPedido.SuspendLayout()
        Me.TBImputacao.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 462)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoTotal.Location = New System.Drawing.Point(231, 136)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotal.TabIndex = 5
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(234, 152)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotal.TabIndex = 6
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBUrgencia)
        Me.GB1.Controls.Add(Me.CBUrgencia)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.LBDscRegisto)
        Me.GB1.Controls.Add(Me.LBItem)
        Me.GB1.Controls.Add(Me.Item)
        Me.GB1.Controls.Add(Me.LBCustoTotal)
        Me.GB1.Controls.Add(Me.CustoTotal)
        Me.GB1.Controls.Add(Me.DscRegisto)
        Me.GB1.Location = New System.Drawing.Point(12, 12)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(612, 200)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBUrgencia
        '
        Me.LBUrgencia.AutoSize = True
        Me.LBUrgencia.Location = New System.Drawing.Point(455, 136)
        Me.LBUrgencia.Name = "LBUrgencia"
        Me.LBUrgencia.Size = New System.Drawing.Size(79, 13)
        Me.LBUrgencia.TabIndex = 7
        Me.LBUrgencia.Text = "Grau Urgência:"
        '
        'CBUrgencia
        '
        Me.CBUrgencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUrgencia.FormattingEnabled = True
        Me.CBUrgencia.Location = New System.Drawing.Point(458, 152)
        Me.CBUrgencia.Name = "CBUrgencia"
        Me.CBUrgencia.Size = New System.Drawing.Size(140, 21)
        Me.CBUrgencia.TabIndex = 8
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Fornecedor.Location = New System.Drawing.Point(12, 31)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
        Me.Fornecedor.TabIndex = 0
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(108, 32)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(490, 20)
        Me.CodFornecedor.TabIndex = 1
        '
        'LBDscRegisto
        '
        Me.LBDscRegisto.AutoSize = True
        Me.LBDscRegisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscRegisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDscRegisto.Location = New System.Drawing.Point(105, 56)
        Me.LBDscRegisto.Name = "LBDscRegisto"
        Me.LBDscRegisto.Size = New System.Drawing.Size(58, 13)
        Me.LBDscRegisto.TabIndex = 2
        Me.LBDscRegisto.Text = "Descrição:"
        '
        'LBItem
        '
        Me.LBItem.AutoSize = True
        Me.LBItem.Location = New System.Drawing.Point(102, 136)
        Me.LBItem.Name = "LBItem"
        Me.LBItem.Size = New System.Drawing.Size(30, 13)
        Me.LBItem.TabIndex = 4
        Me.LBItem.Text = "Item:"
        '
        'Item
        '
        Me.Item.Location = New System.Drawing.Point(105, 152)
        Me.Item.Name = "Item"
        Me.Item.Size = New System.Drawing.Size(90, 20)
        Me.Item.TabIndex = 5
        Me.Item.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DscRegisto
        '
        Me.DscRegisto.AcceptsReturn = True
        Me.DscRegisto.Location = New System.Drawing.Point(108, 72)
        Me.DscRegisto.MaxLength = 250
        Me.DscRegisto.Multiline = True
        Me.DscRegisto.Name = "DscRegisto"
        Me.DscRegisto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscRegisto.Size = New System.Drawing.Size(490, 60)
        Me.DscRegisto.TabIndex = 3
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 462)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 462)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 462)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 462)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'TBPedido
        '
        Me.TBPedido.Controls.Add(Me.TBImputacao)
        Me.TBPedido.Controls.Add(Me.TBObservacoes)
        Me.TBPedido.Location = New System.Drawing.Point(12, 226)
        Me.TBPedido.Name = "TBPedido"
        Me.TBPedido.SelectedIndex = 0
        Me.TBPedido.Size = New System.Drawing.Size(610, 230)
        Me.TBPedido.TabIndex = 1
        '
        'TBImputacao
        '
        Me.TBImputacao.Controls.Add(Me.GBImputacao)
        Me.TBImputacao.Location = New System.Drawing.Point(4, 22)
        Me.TBImputacao.Name = "TBImputacao"
        Me.TBImputacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBImputacao.Size = New System.Drawing.Size(602, 204)
        Me.TBImputacao.TabIndex = 0
        Me.TBImputacao.Text = "Imputação"
        Me.TBImputacao.UseVisualStyleBackColor = True
        '
        'GBImputacao
        '
        Me.GBImputacao.Controls.Add(Me.CenCusto)
        Me.GBImputacao.Controls.Add(Me.OT)
        Me.GBImputacao.Controls.Add(Me.CodCenCusto)
        Me.GBImputacao.Controls.Add(Me.Rubrica)
        Me.GBImputacao.Controls.Add(Me.CodRubrica)
        Me.GBImputacao.Controls.Add(Me.CodOT)
        Me.GBImputacao.Controls.Add(Me.Objecto)
        Me.GBImputacao.Controls.Add(Me.CodObjecto)
        Me.GBImputacao.Location = New System.Drawing.Point(10, 10)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(580, 180)
        Me.GBImputacao.TabIndex = 0
        Me.GBImputacao.TabStop = False
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 4
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "ContextMenuStrip3"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CenCustoMenuItem
        '
        Me.CenCustoMenuItem.Image = CType(resources.GetObject("CenCustoMenuItem.Image"), System.Drawing.Image)
        Me.CenCustoMenuItem.Name = "CenCustoMenuItem"
        Me.CenCustoMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CenCustoMenuItem.Text = "Centro Custo"
        '
        'ClienteMenuItem
        '
        Me.ClienteMenuItem.Image = CType(resources.GetObject("ClienteMenuItem.Image"), System.Drawing.Image)
        Me.ClienteMenuItem.Name = "ClienteMenuItem"
        Me.ClienteMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ClienteMenuItem.Text = "Cliente"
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
        Me.CodCenCusto.Size = New System.Drawing.Size(460, 20)
        Me.CodCenCusto.TabIndex = 5
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rubrica.Location = New System.Drawing.Point(12, 135)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 6
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 137)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(460, 20)
        Me.CodRubrica.TabIndex = 7
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 32)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(460, 20)
        Me.CodOT.TabIndex = 1
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(12, 65)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 2
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 67)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(460, 20)
        Me.CodObjecto.TabIndex = 3
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GBObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(602, 204)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(10, 10)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(580, 180)
        Me.GBObservacoes.TabIndex = 0
        Me.GBObservacoes.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Location = New System.Drawing.Point(12, 20)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(556, 140)
        Me.Observacoes.TabIndex = 0
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(543, 462)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 9
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(381, 462)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 7
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(462, 462)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 8
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegPedidoCmpOutro
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(634, 494)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.TBPedido)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegPedidoCmpOutro"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.TBPedido.ResumeLayout(False)
        Me.TBImputacao.ResumeLayout(False)
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.TBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DscRegisto As System.Windows.Forms.TextBox
    Friend WithEvents LBItem As System.Windows.Forms.Label
    Friend WithEvents Item As System.Windows.Forms.Label
    Friend WithEvents LBDscRegisto As System.Windows.Forms.Label
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBUrgencia As System.Windows.Forms.Label
    Friend WithEvents CBUrgencia As System.Windows.Forms.ComboBox
    Friend WithEvents TBPedido As System.Windows.Forms.TabControl
    Friend WithEvents TBImputacao As System.Windows.Forms.TabPage
    Friend WithEvents GBImputacao As System.Windows.Forms.GroupBox
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBObservacoes As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
End Class
