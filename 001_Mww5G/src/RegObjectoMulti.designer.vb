Partial Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    'O Windows Form Designer necessita da seguinte sub rotina 
    'Pode ser modificado usando o Windows Form Designer.   
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegObjectoMulti))
        Me.Local = New System.Windows.Forms.Button
        Me.LimparLocal = New System.Windows.Forms.Label
        Me.CodLocal = New System.Windows.Forms.TextBox
        Me.Observacoes = New System.Windows.Forms.TextBox
        Me.LimparFamilia = New System.Windows.Forms.Label
        Me.LimparOperador = New System.Windows.Forms.Label
        Me.LimparCenCusto = New System.Windows.Forms.Label
        Me.LimparSistema = New System.Windows.Forms.Label
        Me.DataEstadoObjecto = New WindowsControl.DateControl
        Me.CBEstadoObjecto = New System.Windows.Forms.CheckBox
        Me.LBDataEstadoObjecto = New System.Windows.Forms.Label
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Familia = New System.Windows.Forms.Button
        Me.CodFamilia = New System.Windows.Forms.TextBox
        Me.Operador = New System.Windows.Forms.Button
        Me.CodOperador = New System.Windows.Forms.TextBox
        Me.CodCenCusto = New System.Windows.Forms.TextBox
        Me.Sistema = New System.Windows.Forms.Button
        Me.CodSistema = New System.Windows.Forms.TextBox
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.LBObjSel = New System.Windows.Forms.Label
        Me.TBObjetoMulti = New System.Windows.Forms.TabControl
        Me.TBIdentificacao = New System.Windows.Forms.TabPage
        Me.GBIdentificacao = New System.Windows.Forms.GroupBox
        Me.Pai = New System.Windows.Forms.Button
        Me.LimparPai = New System.Windows.Forms.Label
        Me.CodPai = New System.Windows.Forms.TextBox
        Me.TBGarantia = New System.Windows.Forms.TabPage
        Me.GBGarantia = New System.Windows.Forms.GroupBox
        Me.LimparFornecedorGarantia = New System.Windows.Forms.Label
        Me.FornecedorGarantia = New System.Windows.Forms.Button
        Me.CodFornecedorGarantia = New System.Windows.Forms.TextBox
        Me.RegGarantia = New System.Windows.Forms.TextBox
        Me.LBRegGarantia = New System.Windows.Forms.Label
        Me.ObsGarantia = New System.Windows.Forms.TextBox
        Me.CBGarantia = New System.Windows.Forms.CheckBox
        Me.DataGarantia = New WindowsControl.DateControl
        Me.LBDataGarantia = New System.Windows.Forms.Label
        Me.TBContrato = New System.Windows.Forms.TabPage
        Me.GBContrato = New System.Windows.Forms.GroupBox
        Me.LimparFornecedorContrato = New System.Windows.Forms.Label
        Me.ObsContrato = New System.Windows.Forms.TextBox
        Me.DataContratoValidade = New WindowsControl.DateControl
        Me.LBDataContratoValidade = New System.Windows.Forms.Label
        Me.FornecedorContrato = New System.Windows.Forms.Button
        Me.CodFornecedorContrato = New System.Windows.Forms.TextBox
        Me.CBContrato = New System.Windows.Forms.CheckBox
        Me.DataContrato = New WindowsControl.DateControl
        Me.LBDataContrato = New System.Windows.Forms.Label
        Me.TBObservacoes = New System.Windows.Forms.TabPage
        Me.GBObservacoes = New System.Windows.Forms.GroupBox
        Me.CMEntidade.SuspendLayout()
        Me.TBObjetoMulti.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.GBIdentificacao.SuspendLayout()
        Me.TBGarantia.SuspendLayout()
        Me.GBGarantia.SuspendLayout()
        Me.TBContrato.SuspendLayout()
        Me.GBContrato.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Local
        '
        Me.Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Local.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Local.Location = New System.Drawing.Point(12, 133)
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(90, 23)
        Me.Local.TabIndex = 9
        Me.Local.Text = "Localização"
        Me.Local.UseVisualStyleBackColor = True
        '
        'LimparLocal
        '
        Me.LimparLocal.AutoSize = True
        Me.LimparLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparLocal.Location = New System.Drawing.Point(434, 138)
        Me.LimparLocal.Name = "LimparLocal"
        Me.LimparLocal.Size = New System.Drawing.Size(15, 13)
        Me.LimparLocal.TabIndex = 11
        Me.LimparLocal.Text = "X"
        '
        'CodLocal
        '
        Me.CodLocal.BackColor = System.Drawing.Color.LightGray
        Me.CodLocal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocal.Location = New System.Drawing.Point(108, 135)
        Me.CodLocal.MaxLength = 20
        Me.CodLocal.Name = "CodLocal"
        Me.CodLocal.Size = New System.Drawing.Size(320, 20)
        Me.CodLocal.TabIndex = 10
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Location = New System.Drawing.Point(12, 32)
        Me.Observacoes.MaxLength = 255
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(440, 230)
        Me.Observacoes.TabIndex = 0
        '
        'LimparFamilia
        '
        Me.LimparFamilia.AutoSize = True
        Me.LimparFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparFamilia.Location = New System.Drawing.Point(434, 208)
        Me.LimparFamilia.Name = "LimparFamilia"
        Me.LimparFamilia.Size = New System.Drawing.Size(15, 13)
        Me.LimparFamilia.TabIndex = 17
        Me.LimparFamilia.Text = "X"
        '
        'LimparOperador
        '
        Me.LimparOperador.AutoSize = True
        Me.LimparOperador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparOperador.Location = New System.Drawing.Point(434, 173)
        Me.LimparOperador.Name = "LimparOperador"
        Me.LimparOperador.Size = New System.Drawing.Size(15, 13)
        Me.LimparOperador.TabIndex = 14
        Me.LimparOperador.Text = "X"
        '
        'LimparCenCusto
        '
        Me.LimparCenCusto.AutoSize = True
        Me.LimparCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparCenCusto.Location = New System.Drawing.Point(434, 103)
        Me.LimparCenCusto.Name = "LimparCenCusto"
        Me.LimparCenCusto.Size = New System.Drawing.Size(15, 13)
        Me.LimparCenCusto.TabIndex = 8
        Me.LimparCenCusto.Text = "X"
        '
        'LimparSistema
        '
        Me.LimparSistema.AutoSize = True
        Me.LimparSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparSistema.Location = New System.Drawing.Point(434, 68)
        Me.LimparSistema.Name = "LimparSistema"
        Me.LimparSistema.Size = New System.Drawing.Size(15, 13)
        Me.LimparSistema.TabIndex = 5
        Me.LimparSistema.Text = "X"
        '
        'DataEstadoObjecto
        '
        Me.DataEstadoObjecto.DateValue = ""
        Me.DataEstadoObjecto.Location = New System.Drawing.Point(190, 245)
        Me.DataEstadoObjecto.Margin = New System.Windows.Forms.Padding(4)
        Me.DataEstadoObjecto.Name = "DataEstadoObjecto"
        Me.DataEstadoObjecto.ReadOnlyDate = False
        Me.DataEstadoObjecto.Size = New System.Drawing.Size(85, 20)
        Me.DataEstadoObjecto.TabIndex = 20
        '
        'CBEstadoObjecto
        '
        Me.CBEstadoObjecto.AutoSize = True
        Me.CBEstadoObjecto.Location = New System.Drawing.Point(108, 247)
        Me.CBEstadoObjecto.Name = "CBEstadoObjecto"
        Me.CBEstadoObjecto.Size = New System.Drawing.Size(64, 17)
        Me.CBEstadoObjecto.TabIndex = 18
        Me.CBEstadoObjecto.Text = "Inactivo"
        Me.CBEstadoObjecto.UseVisualStyleBackColor = True
        '
        'LBDataEstadoObjecto
        '
        Me.LBDataEstadoObjecto.AutoSize = True
        Me.LBDataEstadoObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEstadoObjecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataEstadoObjecto.Location = New System.Drawing.Point(187, 229)
        Me.LBDataEstadoObjecto.Name = "LBDataEstadoObjecto"
        Me.LBDataEstadoObjecto.Size = New System.Drawing.Size(41, 13)
        Me.LBDataEstadoObjecto.TabIndex = 19
        Me.LBDataEstadoObjecto.Text = "Desde:"
        Me.LBDataEstadoObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 98)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 6
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "ContextMenuStrip1"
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
        'Familia
        '
        Me.Familia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Familia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Familia.Location = New System.Drawing.Point(12, 203)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(90, 23)
        Me.Familia.TabIndex = 15
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.BackColor = System.Drawing.Color.LightGray
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(108, 205)
        Me.CodFamilia.MaxLength = 15
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(320, 20)
        Me.CodFamilia.TabIndex = 16
        '
        'Operador
        '
        Me.Operador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Operador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Operador.Location = New System.Drawing.Point(12, 168)
        Me.Operador.Name = "Operador"
        Me.Operador.Size = New System.Drawing.Size(90, 23)
        Me.Operador.TabIndex = 12
        Me.Operador.Text = "Operador"
        Me.Operador.UseVisualStyleBackColor = True
        '
        'CodOperador
        '
        Me.CodOperador.BackColor = System.Drawing.Color.LightGray
        Me.CodOperador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOperador.Location = New System.Drawing.Point(108, 170)
        Me.CodOperador.MaxLength = 15
        Me.CodOperador.Name = "CodOperador"
        Me.CodOperador.Size = New System.Drawing.Size(320, 20)
        Me.CodOperador.TabIndex = 13
        '
        'CodCenCusto
        '
        Me.CodCenCusto.BackColor = System.Drawing.Color.LightGray
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 100)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(320, 20)
        Me.CodCenCusto.TabIndex = 7
        '
        'Sistema
        '
        Me.Sistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sistema.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Sistema.Location = New System.Drawing.Point(12, 63)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(90, 23)
        Me.Sistema.TabIndex = 3
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CodSistema
        '
        Me.CodSistema.BackColor = System.Drawing.Color.LightGray
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(108, 65)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(320, 20)
        Me.CodSistema.TabIndex = 4
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(437, 358)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(356, 358)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'LBObjSel
        '
        Me.LBObjSel.AutoSize = True
        Me.LBObjSel.Location = New System.Drawing.Point(16, 362)
        Me.LBObjSel.Name = "LBObjSel"
        Me.LBObjSel.Size = New System.Drawing.Size(0, 13)
        Me.LBObjSel.TabIndex = 1
        '
        'TBObjetoMulti
        '
        Me.TBObjetoMulti.Controls.Add(Me.TBIdentificacao)
        Me.TBObjetoMulti.Controls.Add(Me.TBGarantia)
        Me.TBObjetoMulti.Controls.Add(Me.TBContrato)
        Me.TBObjetoMulti.Controls.Add(Me.TBObservacoes)
        Me.TBObjetoMulti.Location = New System.Drawing.Point(12, 16)
        Me.TBObjetoMulti.Name = "TBObjetoMulti"
        Me.TBObjetoMulti.SelectedIndex = 0
        Me.TBObjetoMulti.Size = New System.Drawing.Size(504, 335)
        Me.TBObjetoMulti.TabIndex = 0
        '
        'TBIdentificacao
        '
        Me.TBIdentificacao.Controls.Add(Me.GBIdentificacao)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(496, 309)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        '
        'GBIdentificacao
        '
        Me.GBIdentificacao.Controls.Add(Me.Pai)
        Me.GBIdentificacao.Controls.Add(Me.LimparPai)
        Me.GBIdentificacao.Controls.Add(Me.CodPai)
        Me.GBIdentificacao.Controls.Add(Me.Local)
        Me.GBIdentificacao.Controls.Add(Me.Sistema)
        Me.GBIdentificacao.Controls.Add(Me.DataEstadoObjecto)
        Me.GBIdentificacao.Controls.Add(Me.LimparSistema)
        Me.GBIdentificacao.Controls.Add(Me.CenCusto)
        Me.GBIdentificacao.Controls.Add(Me.CBEstadoObjecto)
        Me.GBIdentificacao.Controls.Add(Me.LimparCenCusto)
        Me.GBIdentificacao.Controls.Add(Me.LimparLocal)
        Me.GBIdentificacao.Controls.Add(Me.Familia)
        Me.GBIdentificacao.Controls.Add(Me.LBDataEstadoObjecto)
        Me.GBIdentificacao.Controls.Add(Me.LimparOperador)
        Me.GBIdentificacao.Controls.Add(Me.CodSistema)
        Me.GBIdentificacao.Controls.Add(Me.CodFamilia)
        Me.GBIdentificacao.Controls.Add(Me.CodLocal)
        Me.GBIdentificacao.Controls.Add(Me.LimparFamilia)
        Me.GBIdentificacao.Controls.Add(Me.CodCenCusto)
        Me.GBIdentificacao.Controls.Add(Me.Operador)
        Me.GBIdentificacao.Controls.Add(Me.CodOperador)
        Me.GBIdentificacao.Location = New System.Drawing.Point(12, 12)
        Me.GBIdentificacao.Name = "GBIdentificacao"
        Me.GBIdentificacao.Size = New System.Drawing.Size(470, 285)
        Me.GBIdentificacao.TabIndex = 0
        Me.GBIdentificacao.TabStop = False
        '
        'Pai
        '
        Me.Pai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pai.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Pai.Location = New System.Drawing.Point(12, 28)
        Me.Pai.Name = "Pai"
        Me.Pai.Size = New System.Drawing.Size(90, 23)
        Me.Pai.TabIndex = 0
        Me.Pai.Text = "Pai"
        Me.Pai.UseVisualStyleBackColor = True
        '
        'LimparPai
        '
        Me.LimparPai.AutoSize = True
        Me.LimparPai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparPai.Location = New System.Drawing.Point(434, 33)
        Me.LimparPai.Name = "LimparPai"
        Me.LimparPai.Size = New System.Drawing.Size(15, 13)
        Me.LimparPai.TabIndex = 2
        Me.LimparPai.Text = "X"
        '
        'CodPai
        '
        Me.CodPai.BackColor = System.Drawing.Color.LightGray
        Me.CodPai.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPai.Location = New System.Drawing.Point(108, 30)
        Me.CodPai.MaxLength = 30
        Me.CodPai.Name = "CodPai"
        Me.CodPai.Size = New System.Drawing.Size(320, 20)
        Me.CodPai.TabIndex = 1
        '
        'TBGarantia
        '
        Me.TBGarantia.Controls.Add(Me.GBGarantia)
        Me.TBGarantia.Location = New System.Drawing.Point(4, 22)
        Me.TBGarantia.Name = "TBGarantia"
        Me.TBGarantia.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGarantia.Size = New System.Drawing.Size(496, 309)
        Me.TBGarantia.TabIndex = 1
        Me.TBGarantia.Text = "Garantia"
        Me.TBGarantia.UseVisualStyleBackColor = True
        '
        'GBGarantia
        '
        Me.GBGarantia.Controls.Add(Me.LimparFornecedorGarantia)
        Me.GBGarantia.Controls.Add(Me.FornecedorGarantia)
        Me.GBGarantia.Controls.Add(Me.CodFornecedorGarantia)
        Me.GBGarantia.Controls.Add(Me.RegGarantia)
        Me.GBGarantia.Controls.Add(Me.LBRegGarantia)
        Me.GBGarantia.Controls.Add(Me.ObsGarantia)
        Me.GBGarantia.Controls.Add(Me.CBGarantia)
        Me.GBGarantia.Controls.Add(Me.DataGarantia)
        Me.GBGarantia.Controls.Add(Me.LBDataGarantia)
        Me.GBGarantia.Location = New System.Drawing.Point(12, 12)
        Me.GBGarantia.Name = "GBGarantia"
        Me.GBGarantia.Size = New System.Drawing.Size(470, 285)
        Me.GBGarantia.TabIndex = 0
        Me.GBGarantia.TabStop = False
        '
        'LimparFornecedorGarantia
        '
        Me.LimparFornecedorGarantia.AutoSize = True
        Me.LimparFornecedorGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparFornecedorGarantia.Location = New System.Drawing.Point(434, 70)
        Me.LimparFornecedorGarantia.Name = "LimparFornecedorGarantia"
        Me.LimparFornecedorGarantia.Size = New System.Drawing.Size(15, 13)
        Me.LimparFornecedorGarantia.TabIndex = 7
        Me.LimparFornecedorGarantia.Text = "X"
        '
        'FornecedorGarantia
        '
        Me.FornecedorGarantia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FornecedorGarantia.Location = New System.Drawing.Point(12, 65)
        Me.FornecedorGarantia.Name = "FornecedorGarantia"
        Me.FornecedorGarantia.Size = New System.Drawing.Size(90, 23)
        Me.FornecedorGarantia.TabIndex = 5
        Me.FornecedorGarantia.Text = "Fornecedor"
        Me.FornecedorGarantia.UseVisualStyleBackColor = True
        '
        'CodFornecedorGarantia
        '
        Me.CodFornecedorGarantia.BackColor = System.Drawing.Color.LightGray
        Me.CodFornecedorGarantia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedorGarantia.Location = New System.Drawing.Point(108, 67)
        Me.CodFornecedorGarantia.MaxLength = 10
        Me.CodFornecedorGarantia.Name = "CodFornecedorGarantia"
        Me.CodFornecedorGarantia.Size = New System.Drawing.Size(320, 20)
        Me.CodFornecedorGarantia.TabIndex = 6
        '
        'RegGarantia
        '
        Me.RegGarantia.BackColor = System.Drawing.Color.LightGray
        Me.RegGarantia.Location = New System.Drawing.Point(254, 32)
        Me.RegGarantia.MaxLength = 11
        Me.RegGarantia.Name = "RegGarantia"
        Me.RegGarantia.Size = New System.Drawing.Size(85, 20)
        Me.RegGarantia.TabIndex = 4
        Me.RegGarantia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegGarantia
        '
        Me.LBRegGarantia.AutoSize = True
        Me.LBRegGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegGarantia.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBRegGarantia.Location = New System.Drawing.Point(251, 16)
        Me.LBRegGarantia.Name = "LBRegGarantia"
        Me.LBRegGarantia.Size = New System.Drawing.Size(54, 13)
        Me.LBRegGarantia.TabIndex = 3
        Me.LBRegGarantia.Text = "Registo:"
        Me.LBRegGarantia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ObsGarantia
        '
        Me.ObsGarantia.BackColor = System.Drawing.Color.LightGray
        Me.ObsGarantia.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObsGarantia.Location = New System.Drawing.Point(12, 102)
        Me.ObsGarantia.MaxLength = 200
        Me.ObsGarantia.Multiline = True
        Me.ObsGarantia.Name = "ObsGarantia"
        Me.ObsGarantia.Size = New System.Drawing.Size(440, 160)
        Me.ObsGarantia.TabIndex = 8
        '
        'CBGarantia
        '
        Me.CBGarantia.AutoSize = True
        Me.CBGarantia.Location = New System.Drawing.Point(12, 34)
        Me.CBGarantia.Name = "CBGarantia"
        Me.CBGarantia.Size = New System.Drawing.Size(66, 17)
        Me.CBGarantia.TabIndex = 0
        Me.CBGarantia.Text = "Garantia"
        Me.CBGarantia.UseVisualStyleBackColor = True
        '
        'DataGarantia
        '
        Me.DataGarantia.DateValue = ""
        Me.DataGarantia.Location = New System.Drawing.Point(108, 32)
        Me.DataGarantia.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGarantia.Name = "DataGarantia"
        Me.DataGarantia.ReadOnlyDate = False
        Me.DataGarantia.Size = New System.Drawing.Size(85, 20)
        Me.DataGarantia.TabIndex = 2
        '
        'LBDataGarantia
        '
        Me.LBDataGarantia.AutoSize = True
        Me.LBDataGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataGarantia.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDataGarantia.Location = New System.Drawing.Point(105, 16)
        Me.LBDataGarantia.Name = "LBDataGarantia"
        Me.LBDataGarantia.Size = New System.Drawing.Size(38, 13)
        Me.LBDataGarantia.TabIndex = 1
        Me.LBDataGarantia.Text = "Data:"
        Me.LBDataGarantia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBContrato
        '
        Me.TBContrato.Controls.Add(Me.GBContrato)
        Me.TBContrato.Location = New System.Drawing.Point(4, 22)
        Me.TBContrato.Name = "TBContrato"
        Me.TBContrato.Size = New System.Drawing.Size(496, 309)
        Me.TBContrato.TabIndex = 2
        Me.TBContrato.Text = "Contrato Manutenção"
        Me.TBContrato.UseVisualStyleBackColor = True
        '
        'GBContrato
        '
        Me.GBContrato.Controls.Add(Me.LimparFornecedorContrato)
        Me.GBContrato.Controls.Add(Me.ObsContrato)
        Me.GBContrato.Controls.Add(Me.DataContratoValidade)
        Me.GBContrato.Controls.Add(Me.LBDataContratoValidade)
        Me.GBContrato.Controls.Add(Me.FornecedorContrato)
        Me.GBContrato.Controls.Add(Me.CodFornecedorContrato)
        Me.GBContrato.Controls.Add(Me.CBContrato)
        Me.GBContrato.Controls.Add(Me.DataContrato)
        Me.GBContrato.Controls.Add(Me.LBDataContrato)
        Me.GBContrato.Location = New System.Drawing.Point(12, 12)
        Me.GBContrato.Name = "GBContrato"
        Me.GBContrato.Size = New System.Drawing.Size(470, 285)
        Me.GBContrato.TabIndex = 0
        Me.GBContrato.TabStop = False
        '
        'LimparFornecedorContrato
        '
        Me.LimparFornecedorContrato.AutoSize = True
        Me.LimparFornecedorContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparFornecedorContrato.Location = New System.Drawing.Point(434, 70)
        Me.LimparFornecedorContrato.Name = "LimparFornecedorContrato"
        Me.LimparFornecedorContrato.Size = New System.Drawing.Size(15, 13)
        Me.LimparFornecedorContrato.TabIndex = 7
        Me.LimparFornecedorContrato.Text = "X"
        '
        'ObsContrato
        '
        Me.ObsContrato.BackColor = System.Drawing.Color.LightGray
        Me.ObsContrato.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObsContrato.Location = New System.Drawing.Point(12, 102)
        Me.ObsContrato.MaxLength = 200
        Me.ObsContrato.Multiline = True
        Me.ObsContrato.Name = "ObsContrato"
        Me.ObsContrato.Size = New System.Drawing.Size(440, 160)
        Me.ObsContrato.TabIndex = 8
        '
        'DataContratoValidade
        '
        Me.DataContratoValidade.DateValue = ""
        Me.DataContratoValidade.Location = New System.Drawing.Point(254, 32)
        Me.DataContratoValidade.Margin = New System.Windows.Forms.Padding(4)
        Me.DataContratoValidade.Name = "DataContratoValidade"
        Me.DataContratoValidade.ReadOnlyDate = False
        Me.DataContratoValidade.Size = New System.Drawing.Size(85, 20)
        Me.DataContratoValidade.TabIndex = 4
        '
        'LBDataContratoValidade
        '
        Me.LBDataContratoValidade.AutoSize = True
        Me.LBDataContratoValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataContratoValidade.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDataContratoValidade.Location = New System.Drawing.Point(251, 16)
        Me.LBDataContratoValidade.Name = "LBDataContratoValidade"
        Me.LBDataContratoValidade.Size = New System.Drawing.Size(69, 13)
        Me.LBDataContratoValidade.TabIndex = 3
        Me.LBDataContratoValidade.Text = "Válido Até:"
        Me.LBDataContratoValidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FornecedorContrato
        '
        Me.FornecedorContrato.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FornecedorContrato.Location = New System.Drawing.Point(12, 65)
        Me.FornecedorContrato.Name = "FornecedorContrato"
        Me.FornecedorContrato.Size = New System.Drawing.Size(90, 23)
        Me.FornecedorContrato.TabIndex = 5
        Me.FornecedorContrato.Text = "Fornecedor"
        Me.FornecedorContrato.UseVisualStyleBackColor = True
        '
        'CodFornecedorContrato
        '
        Me.CodFornecedorContrato.BackColor = System.Drawing.Color.LightGray
        Me.CodFornecedorContrato.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedorContrato.Location = New System.Drawing.Point(108, 67)
        Me.CodFornecedorContrato.MaxLength = 10
        Me.CodFornecedorContrato.Name = "CodFornecedorContrato"
        Me.CodFornecedorContrato.Size = New System.Drawing.Size(320, 20)
        Me.CodFornecedorContrato.TabIndex = 6
        '
        'CBContrato
        '
        Me.CBContrato.AutoSize = True
        Me.CBContrato.Location = New System.Drawing.Point(12, 34)
        Me.CBContrato.Name = "CBContrato"
        Me.CBContrato.Size = New System.Drawing.Size(66, 17)
        Me.CBContrato.TabIndex = 0
        Me.CBContrato.Text = "Contrato"
        Me.CBContrato.UseVisualStyleBackColor = True
        '
        'DataContrato
        '
        Me.DataContrato.DateValue = ""
        Me.DataContrato.Location = New System.Drawing.Point(108, 32)
        Me.DataContrato.Margin = New System.Windows.Forms.Padding(4)
        Me.DataContrato.Name = "DataContrato"
        Me.DataContrato.ReadOnlyDate = False
        Me.DataContrato.Size = New System.Drawing.Size(85, 20)
        Me.DataContrato.TabIndex = 2
        '
        'LBDataContrato
        '
        Me.LBDataContrato.AutoSize = True
        Me.LBDataContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataContrato.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDataContrato.Location = New System.Drawing.Point(105, 16)
        Me.LBDataContrato.Name = "LBDataContrato"
        Me.LBDataContrato.Size = New System.Drawing.Size(38, 13)
        Me.LBDataContrato.TabIndex = 1
        Me.LBDataContrato.Text = "Data:"
        Me.LBDataContrato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GBObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Size = New System.Drawing.Size(496, 309)
        Me.TBObservacoes.TabIndex = 3
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(12, 12)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(470, 285)
        Me.GBObservacoes.TabIndex = 0
        Me.GBObservacoes.TabStop = False
        '
        'RegObjectoMulti
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(526, 387)
        Me.Controls.Add(Me.TBObjetoMulti)
        Me.Controls.Add(Me.LBObjSel)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegObjectoMulti"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Múltipla Edição Objectos"
        Me.CMEntidade.ResumeLayout(False)
        Me.TBObjetoMulti.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.PerformLayout()
        Me.TBGarantia.ResumeLayout(False)
        Me.GBGarantia.ResumeLayout(False)
        Me.GBGarantia.PerformLayout()
        Me.TBContrato.ResumeLayout(False)
        Me.GBContrato.ResumeLayout(False)
        Me.GBContrato.PerformLayout()
        Me.TBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
