Partial Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    'NOTA: o Procedimento seguinte é exigido pelo Windows Form Designer
    'é necessário para o Windows Form Designer.  
    'pode ser modificado utilizando o Windows Form Designer.  
    'não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegHistUtilizacao))
        Me.GBHistUtilizacao = New System.Windows.Forms.GroupBox()
        Me.Local = New System.Windows.Forms.Button()
        Me.CodLocal = New System.Windows.Forms.TextBox()
        Me.Pai = New System.Windows.Forms.Button()
        Me.CodPai = New System.Windows.Forms.TextBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Familia = New System.Windows.Forms.Button()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.Operador = New System.Windows.Forms.Button()
        Me.CodOperador = New System.Windows.Forms.TextBox()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBRegFunc = New System.Windows.Forms.Label()
        Me.LBUtilizador = New System.Windows.Forms.Label()
        Me.Utilizador = New System.Windows.Forms.Label()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Data = New WindowsControl.DateControl()
        Me.RegFunc = New System.Windows.Forms.TextBox()
        Me.LBObservacoes = New System.Windows.Forms.Label()
        Me.Hora = New WindowsControl.TimeControl()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ContadorAntigo = New System.Windows.Forms.Label()
        Me.LBContadorAntigo = New System.Windows.Forms.Label()
        Me.ContadorNovo = New System.Windows.Forms.Label()
        Me.LBContadorNovo = New System.Windows.Forms.Label()
        Me.DataEstadoObjecto = New WindowsControl.DateControl()
        Me.CBEstadoObjecto = New System.Windows.Forms.CheckBox()
        Me.LBDataEstadoObjecto = New System.Windows.Forms.Label()
        Me.LBAlteracoes = New System.Windows.Forms.Label()
        Me.Alteracoes = New System.Windows.Forms.Label()
        Me.GBHistUtilizacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBHistUtilizacao
        '
        Me.GBHistUtilizacao.Controls.Add(Me.Local)
        Me.GBHistUtilizacao.Controls.Add(Me.CodLocal)
        Me.GBHistUtilizacao.Controls.Add(Me.Pai)
        Me.GBHistUtilizacao.Controls.Add(Me.CodPai)
        Me.GBHistUtilizacao.Controls.Add(Me.CenCusto)
        Me.GBHistUtilizacao.Controls.Add(Me.Familia)
        Me.GBHistUtilizacao.Controls.Add(Me.CodFamilia)
        Me.GBHistUtilizacao.Controls.Add(Me.Operador)
        Me.GBHistUtilizacao.Controls.Add(Me.CodOperador)
        Me.GBHistUtilizacao.Controls.Add(Me.CodCenCusto)
        Me.GBHistUtilizacao.Controls.Add(Me.Sistema)
        Me.GBHistUtilizacao.Controls.Add(Me.CodSistema)
        Me.GBHistUtilizacao.Location = New System.Drawing.Point(12, 200)
        Me.GBHistUtilizacao.Name = "GBHistUtilizacao"
        Me.GBHistUtilizacao.Size = New System.Drawing.Size(636, 250)
        Me.GBHistUtilizacao.TabIndex = 18
        Me.GBHistUtilizacao.TabStop = False
        '
        'Local
        '
        Me.Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Local.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Local.Location = New System.Drawing.Point(12, 135)
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(90, 23)
        Me.Local.TabIndex = 6
        Me.Local.Text = "Localização"
        Me.Local.UseVisualStyleBackColor = True
        '
        'CodLocal
        '
        Me.CodLocal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocal.Location = New System.Drawing.Point(108, 137)
        Me.CodLocal.MaxLength = 20
        Me.CodLocal.Name = "CodLocal"
        Me.CodLocal.Size = New System.Drawing.Size(510, 20)
        Me.CodLocal.TabIndex = 7
        '
        'Pai
        '
        Me.Pai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pai.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Pai.Location = New System.Drawing.Point(12, 30)
        Me.Pai.Name = "Pai"
        Me.Pai.Size = New System.Drawing.Size(90, 23)
        Me.Pai.TabIndex = 0
        Me.Pai.Text = "Pai"
        Me.Pai.UseVisualStyleBackColor = True
        '
        'CodPai
        '
        Me.CodPai.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPai.Location = New System.Drawing.Point(108, 32)
        Me.CodPai.MaxLength = 30
        Me.CodPai.Name = "CodPai"
        Me.CodPai.Size = New System.Drawing.Size(510, 20)
        Me.CodPai.TabIndex = 1
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.Color.Brown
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
        Me.Familia.Location = New System.Drawing.Point(12, 205)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(90, 23)
        Me.Familia.TabIndex = 10
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(108, 207)
        Me.CodFamilia.MaxLength = 15
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(510, 20)
        Me.CodFamilia.TabIndex = 11
        '
        'Operador
        '
        Me.Operador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Operador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Operador.Location = New System.Drawing.Point(12, 170)
        Me.Operador.Name = "Operador"
        Me.Operador.Size = New System.Drawing.Size(90, 23)
        Me.Operador.TabIndex = 8
        Me.Operador.Text = "Operador"
        Me.Operador.UseVisualStyleBackColor = True
        '
        'CodOperador
        '
        Me.CodOperador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOperador.Location = New System.Drawing.Point(108, 172)
        Me.CodOperador.MaxLength = 15
        Me.CodOperador.Name = "CodOperador"
        Me.CodOperador.Size = New System.Drawing.Size(510, 20)
        Me.CodOperador.TabIndex = 9
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(510, 20)
        Me.CodCenCusto.TabIndex = 5
        '
        'Sistema
        '
        Me.Sistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sistema.ForeColor = System.Drawing.Color.Brown
        Me.Sistema.Location = New System.Drawing.Point(12, 65)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(90, 23)
        Me.Sistema.TabIndex = 2
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(108, 67)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(510, 20)
        Me.CodSistema.TabIndex = 3
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 540)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 21
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 540)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 25
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 540)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 22
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 540)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 24
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 540)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 23
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(9, 54)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 2
        Me.LBData.Text = "Data e Hora:"
        '
        'LBRegFunc
        '
        Me.LBRegFunc.AutoSize = True
        Me.LBRegFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRegFunc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRegFunc.Location = New System.Drawing.Point(167, 54)
        Me.LBRegFunc.Name = "LBRegFunc"
        Me.LBRegFunc.Size = New System.Drawing.Size(46, 13)
        Me.LBRegFunc.TabIndex = 5
        Me.LBRegFunc.Text = "Registo:"
        '
        'LBUtilizador
        '
        Me.LBUtilizador.AutoSize = True
        Me.LBUtilizador.Location = New System.Drawing.Point(9, 94)
        Me.LBUtilizador.Name = "LBUtilizador"
        Me.LBUtilizador.Size = New System.Drawing.Size(77, 13)
        Me.LBUtilizador.TabIndex = 14
        Me.LBUtilizador.Text = "Registado Por:"
        '
        'Utilizador
        '
        Me.Utilizador.BackColor = System.Drawing.Color.White
        Me.Utilizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Utilizador.Location = New System.Drawing.Point(12, 110)
        Me.Utilizador.Name = "Utilizador"
        Me.Utilizador.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Utilizador.Size = New System.Drawing.Size(636, 20)
        Me.Utilizador.TabIndex = 15
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.Color.Brown
        Me.Objecto.Location = New System.Drawing.Point(12, 28)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 30)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(540, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(12, 70)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 3
        '
        'RegFunc
        '
        Me.RegFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegFunc.Location = New System.Drawing.Point(170, 70)
        Me.RegFunc.MaxLength = 12
        Me.RegFunc.Name = "RegFunc"
        Me.RegFunc.Size = New System.Drawing.Size(90, 20)
        Me.RegFunc.TabIndex = 6
        Me.RegFunc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBObservacoes
        '
        Me.LBObservacoes.AutoSize = True
        Me.LBObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObservacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBObservacoes.Location = New System.Drawing.Point(12, 454)
        Me.LBObservacoes.Name = "LBObservacoes"
        Me.LBObservacoes.Size = New System.Drawing.Size(73, 13)
        Me.LBObservacoes.TabIndex = 19
        Me.LBObservacoes.Text = "Observações:"
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(104, 69)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(40, 20)
        Me.Hora.TabIndex = 4
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(12, 470)
        Me.Observacoes.MaxLength = 255
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(636, 60)
        Me.Observacoes.TabIndex = 20
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(573, 540)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 28
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(492, 540)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 27
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(411, 540)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 26
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'ContadorAntigo
        '
        Me.ContadorAntigo.BackColor = System.Drawing.Color.White
        Me.ContadorAntigo.Location = New System.Drawing.Point(270, 70)
        Me.ContadorAntigo.Name = "ContadorAntigo"
        Me.ContadorAntigo.Size = New System.Drawing.Size(90, 20)
        Me.ContadorAntigo.TabIndex = 8
        Me.ContadorAntigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBContadorAntigo
        '
        Me.LBContadorAntigo.AutoSize = True
        Me.LBContadorAntigo.Location = New System.Drawing.Point(267, 54)
        Me.LBContadorAntigo.Name = "LBContadorAntigo"
        Me.LBContadorAntigo.Size = New System.Drawing.Size(86, 13)
        Me.LBContadorAntigo.TabIndex = 7
        Me.LBContadorAntigo.Text = "Contador Antigo:"
        Me.LBContadorAntigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ContadorNovo
        '
        Me.ContadorNovo.BackColor = System.Drawing.Color.White
        Me.ContadorNovo.Location = New System.Drawing.Point(380, 70)
        Me.ContadorNovo.Name = "ContadorNovo"
        Me.ContadorNovo.Size = New System.Drawing.Size(90, 20)
        Me.ContadorNovo.TabIndex = 10
        Me.ContadorNovo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBContadorNovo
        '
        Me.LBContadorNovo.AutoSize = True
        Me.LBContadorNovo.Location = New System.Drawing.Point(377, 54)
        Me.LBContadorNovo.Name = "LBContadorNovo"
        Me.LBContadorNovo.Size = New System.Drawing.Size(82, 13)
        Me.LBContadorNovo.TabIndex = 9
        Me.LBContadorNovo.Text = "Novo Contador:"
        Me.LBContadorNovo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataEstadoObjecto
        '
        Me.DataEstadoObjecto.DateValue = ""
        Me.DataEstadoObjecto.Location = New System.Drawing.Point(563, 70)
        Me.DataEstadoObjecto.Name = "DataEstadoObjecto"
        Me.DataEstadoObjecto.ReadOnlyDate = False
        Me.DataEstadoObjecto.Size = New System.Drawing.Size(85, 20)
        Me.DataEstadoObjecto.TabIndex = 13
        '
        'CBEstadoObjecto
        '
        Me.CBEstadoObjecto.AutoSize = True
        Me.CBEstadoObjecto.Location = New System.Drawing.Point(486, 72)
        Me.CBEstadoObjecto.Name = "CBEstadoObjecto"
        Me.CBEstadoObjecto.Size = New System.Drawing.Size(64, 17)
        Me.CBEstadoObjecto.TabIndex = 11
        Me.CBEstadoObjecto.Text = "Inactivo"
        Me.CBEstadoObjecto.UseVisualStyleBackColor = True
        '
        'LBDataEstadoObjecto
        '
        Me.LBDataEstadoObjecto.AutoSize = True
        Me.LBDataEstadoObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEstadoObjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBDataEstadoObjecto.Location = New System.Drawing.Point(560, 54)
        Me.LBDataEstadoObjecto.Name = "LBDataEstadoObjecto"
        Me.LBDataEstadoObjecto.Size = New System.Drawing.Size(47, 13)
        Me.LBDataEstadoObjecto.TabIndex = 12
        Me.LBDataEstadoObjecto.Text = "Desde:"
        Me.LBDataEstadoObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBAlteracoes
        '
        Me.LBAlteracoes.AutoSize = True
        Me.LBAlteracoes.Location = New System.Drawing.Point(9, 134)
        Me.LBAlteracoes.Name = "LBAlteracoes"
        Me.LBAlteracoes.Size = New System.Drawing.Size(60, 13)
        Me.LBAlteracoes.TabIndex = 16
        Me.LBAlteracoes.Text = "Alterações:"
        '
        'Alteracoes
        '
        Me.Alteracoes.BackColor = System.Drawing.Color.White
        Me.Alteracoes.Location = New System.Drawing.Point(12, 150)
        Me.Alteracoes.Name = "Alteracoes"
        Me.Alteracoes.Padding = New System.Windows.Forms.Padding(2)
        Me.Alteracoes.Size = New System.Drawing.Size(636, 40)
        Me.Alteracoes.TabIndex = 17
        '
        'RegHistUtilizacao
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(664, 573)
        Me.Controls.Add(Me.Alteracoes)
        Me.Controls.Add(Me.LBAlteracoes)
        Me.Controls.Add(Me.DataEstadoObjecto)
        Me.Controls.Add(Me.CBEstadoObjecto)
        Me.Controls.Add(Me.LBDataEstadoObjecto)
        Me.Controls.Add(Me.ContadorNovo)
        Me.Controls.Add(Me.LBContadorNovo)
        Me.Controls.Add(Me.ContadorAntigo)
        Me.Controls.Add(Me.LBContadorAntigo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Observacoes)
        Me.Controls.Add(Me.Hora)
        Me.Controls.Add(Me.RegFunc)
        Me.Controls.Add(Me.LBObservacoes)
        Me.Controls.Add(Me.Data)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.LBUtilizador)
        Me.Controls.Add(Me.Utilizador)
        Me.Controls.Add(Me.LBRegFunc)
        Me.Controls.Add(Me.LBData)
        Me.Controls.Add(Me.GBHistUtilizacao)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Registo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegHistUtilizacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Histórico Utilização"
        Me.GBHistUtilizacao.ResumeLayout(False)
        Me.GBHistUtilizacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents GBHistUtilizacao As System.Windows.Forms.GroupBox
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBRegFunc As System.Windows.Forms.Label
End Class
