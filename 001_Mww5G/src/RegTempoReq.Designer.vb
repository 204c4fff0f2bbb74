Partial Class RegTempoReq
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento abaixo é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegTempoReq))
        Me.Entidade = New System.Windows.Forms.Button()
        Me.CodEntidade = New System.Windows.Forms.TextBox()
        Me.GBValDiarios = New System.Windows.Forms.GroupBox()
        Me.CBValoresFixos = New System.Windows.Forms.CheckBox()
        Me.LBTempoDia = New System.Windows.Forms.Label()
        Me.LBFim = New System.Windows.Forms.Label()
        Me.DomTempo = New System.Windows.Forms.TextBox()
        Me.SabTempo = New System.Windows.Forms.TextBox()
        Me.SexTempo = New System.Windows.Forms.TextBox()
        Me.QuiTempo = New System.Windows.Forms.TextBox()
        Me.QuaTempo = New System.Windows.Forms.TextBox()
        Me.TerTempo = New System.Windows.Forms.TextBox()
        Me.SegTempo = New System.Windows.Forms.TextBox()
        Me.LBInicio = New System.Windows.Forms.Label()
        Me.DomFim = New WindowsControl.TimeControl()
        Me.SabFim = New WindowsControl.TimeControl()
        Me.SexFim = New WindowsControl.TimeControl()
        Me.QuiFim = New WindowsControl.TimeControl()
        Me.QuaFim = New WindowsControl.TimeControl()
        Me.TerFim = New WindowsControl.TimeControl()
        Me.SegFim = New WindowsControl.TimeControl()
        Me.LBDom = New System.Windows.Forms.Label()
        Me.LBSab = New System.Windows.Forms.Label()
        Me.LBSex = New System.Windows.Forms.Label()
        Me.LBQui = New System.Windows.Forms.Label()
        Me.LBQua = New System.Windows.Forms.Label()
        Me.LBTer = New System.Windows.Forms.Label()
        Me.LBSeg = New System.Windows.Forms.Label()
        Me.DomInicio = New WindowsControl.TimeControl()
        Me.SabInicio = New WindowsControl.TimeControl()
        Me.SexInicio = New WindowsControl.TimeControl()
        Me.QuiInicio = New WindowsControl.TimeControl()
        Me.QuaInicio = New WindowsControl.TimeControl()
        Me.TerInicio = New WindowsControl.TimeControl()
        Me.SegInicio = New WindowsControl.TimeControl()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBTempo = New System.Windows.Forms.Label()
        Me.Tempo = New System.Windows.Forms.Label()
        Me.CBTempo = New System.Windows.Forms.CheckBox()
        Me.Data = New WindowsControl.DateControl()
        Me.GBValDiarios.SuspendLayout()
        Me.SuspendLayout()
        '
        'Entidade
        '
        Me.Entidade.BackColor = System.Drawing.SystemColors.Control
        Me.Entidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entidade.ForeColor = System.Drawing.Color.Brown
        Me.Entidade.Location = New System.Drawing.Point(12, 30)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.Size = New System.Drawing.Size(90, 23)
        Me.Entidade.TabIndex = 0
        Me.Entidade.Text = "Objecto"
        Me.Entidade.UseVisualStyleBackColor = True
        '
        'CodEntidade
        '
        Me.CodEntidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEntidade.Location = New System.Drawing.Point(108, 32)
        Me.CodEntidade.MaxLength = 30
        Me.CodEntidade.Name = "CodEntidade"
        Me.CodEntidade.Size = New System.Drawing.Size(386, 20)
        Me.CodEntidade.TabIndex = 1
        '
        'GBValDiarios
        '
        Me.GBValDiarios.Controls.Add(Me.CBValoresFixos)
        Me.GBValDiarios.Controls.Add(Me.LBTempoDia)
        Me.GBValDiarios.Controls.Add(Me.LBFim)
        Me.GBValDiarios.Controls.Add(Me.DomTempo)
        Me.GBValDiarios.Controls.Add(Me.SabTempo)
        Me.GBValDiarios.Controls.Add(Me.SexTempo)
        Me.GBValDiarios.Controls.Add(Me.QuiTempo)
        Me.GBValDiarios.Controls.Add(Me.QuaTempo)
        Me.GBValDiarios.Controls.Add(Me.TerTempo)
        Me.GBValDiarios.Controls.Add(Me.SegTempo)
        Me.GBValDiarios.Controls.Add(Me.LBInicio)
        Me.GBValDiarios.Controls.Add(Me.DomFim)
        Me.GBValDiarios.Controls.Add(Me.SabFim)
        Me.GBValDiarios.Controls.Add(Me.SexFim)
        Me.GBValDiarios.Controls.Add(Me.QuiFim)
        Me.GBValDiarios.Controls.Add(Me.QuaFim)
        Me.GBValDiarios.Controls.Add(Me.TerFim)
        Me.GBValDiarios.Controls.Add(Me.SegFim)
        Me.GBValDiarios.Controls.Add(Me.LBDom)
        Me.GBValDiarios.Controls.Add(Me.LBSab)
        Me.GBValDiarios.Controls.Add(Me.LBSex)
        Me.GBValDiarios.Controls.Add(Me.LBQui)
        Me.GBValDiarios.Controls.Add(Me.LBQua)
        Me.GBValDiarios.Controls.Add(Me.LBTer)
        Me.GBValDiarios.Controls.Add(Me.LBSeg)
        Me.GBValDiarios.Controls.Add(Me.DomInicio)
        Me.GBValDiarios.Controls.Add(Me.SabInicio)
        Me.GBValDiarios.Controls.Add(Me.SexInicio)
        Me.GBValDiarios.Controls.Add(Me.QuiInicio)
        Me.GBValDiarios.Controls.Add(Me.QuaInicio)
        Me.GBValDiarios.Controls.Add(Me.TerInicio)
        Me.GBValDiarios.Controls.Add(Me.SegInicio)
        Me.GBValDiarios.Location = New System.Drawing.Point(12, 102)
        Me.GBValDiarios.Name = "GBValDiarios"
        Me.GBValDiarios.Size = New System.Drawing.Size(482, 168)
        Me.GBValDiarios.TabIndex = 7
        Me.GBValDiarios.TabStop = False
        Me.GBValDiarios.Text = "Valores Diários"
        '
        'CBValoresFixos
        '
        Me.CBValoresFixos.AutoSize = True
        Me.CBValoresFixos.Location = New System.Drawing.Point(96, 140)
        Me.CBValoresFixos.Name = "CBValoresFixos"
        Me.CBValoresFixos.Size = New System.Drawing.Size(123, 17)
        Me.CBValoresFixos.TabIndex = 31
        Me.CBValoresFixos.Text = "Valores Diários Fixos"
        Me.CBValoresFixos.UseVisualStyleBackColor = True
        '
        'LBTempoDia
        '
        Me.LBTempoDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTempoDia.ForeColor = System.Drawing.Color.Brown
        Me.LBTempoDia.Location = New System.Drawing.Point(20, 110)
        Me.LBTempoDia.Name = "LBTempoDia"
        Me.LBTempoDia.Size = New System.Drawing.Size(70, 20)
        Me.LBTempoDia.TabIndex = 2
        Me.LBTempoDia.Text = "Tempo:"
        Me.LBTempoDia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBFim
        '
        Me.LBFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFim.ForeColor = System.Drawing.Color.Brown
        Me.LBFim.Location = New System.Drawing.Point(20, 75)
        Me.LBFim.Name = "LBFim"
        Me.LBFim.Size = New System.Drawing.Size(70, 20)
        Me.LBFim.TabIndex = 1
        Me.LBFim.Text = "Fim:"
        Me.LBFim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DomTempo
        '
        Me.DomTempo.Location = New System.Drawing.Point(426, 110)
        Me.DomTempo.MaxLength = 2
        Me.DomTempo.Name = "DomTempo"
        Me.DomTempo.Size = New System.Drawing.Size(36, 20)
        Me.DomTempo.TabIndex = 30
        Me.DomTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SabTempo
        '
        Me.SabTempo.Location = New System.Drawing.Point(371, 110)
        Me.SabTempo.MaxLength = 2
        Me.SabTempo.Name = "SabTempo"
        Me.SabTempo.Size = New System.Drawing.Size(36, 20)
        Me.SabTempo.TabIndex = 26
        Me.SabTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SexTempo
        '
        Me.SexTempo.Location = New System.Drawing.Point(316, 110)
        Me.SexTempo.MaxLength = 2
        Me.SexTempo.Name = "SexTempo"
        Me.SexTempo.Size = New System.Drawing.Size(36, 20)
        Me.SexTempo.TabIndex = 22
        Me.SexTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QuiTempo
        '
        Me.QuiTempo.Location = New System.Drawing.Point(261, 110)
        Me.QuiTempo.MaxLength = 2
        Me.QuiTempo.Name = "QuiTempo"
        Me.QuiTempo.Size = New System.Drawing.Size(36, 20)
        Me.QuiTempo.TabIndex = 18
        Me.QuiTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QuaTempo
        '
        Me.QuaTempo.Location = New System.Drawing.Point(206, 110)
        Me.QuaTempo.MaxLength = 2
        Me.QuaTempo.Name = "QuaTempo"
        Me.QuaTempo.Size = New System.Drawing.Size(36, 20)
        Me.QuaTempo.TabIndex = 14
        Me.QuaTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TerTempo
        '
        Me.TerTempo.Location = New System.Drawing.Point(151, 110)
        Me.TerTempo.MaxLength = 2
        Me.TerTempo.Name = "TerTempo"
        Me.TerTempo.Size = New System.Drawing.Size(36, 20)
        Me.TerTempo.TabIndex = 10
        Me.TerTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SegTempo
        '
        Me.SegTempo.Location = New System.Drawing.Point(96, 110)
        Me.SegTempo.MaxLength = 2
        Me.SegTempo.Name = "SegTempo"
        Me.SegTempo.Size = New System.Drawing.Size(36, 20)
        Me.SegTempo.TabIndex = 6
        Me.SegTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBInicio
        '
        Me.LBInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBInicio.Location = New System.Drawing.Point(20, 40)
        Me.LBInicio.Name = "LBInicio"
        Me.LBInicio.Size = New System.Drawing.Size(70, 20)
        Me.LBInicio.TabIndex = 0
        Me.LBInicio.Text = "Início:"
        Me.LBInicio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DomFim
        '
        Me.DomFim.Location = New System.Drawing.Point(426, 75)
        Me.DomFim.Name = "DomFim"
        Me.DomFim.Size = New System.Drawing.Size(36, 20)
        Me.DomFim.TabIndex = 29
        '
        'SabFim
        '
        Me.SabFim.Location = New System.Drawing.Point(371, 75)
        Me.SabFim.Name = "SabFim"
        Me.SabFim.Size = New System.Drawing.Size(36, 20)
        Me.SabFim.TabIndex = 25
        '
        'SexFim
        '
        Me.SexFim.Location = New System.Drawing.Point(316, 75)
        Me.SexFim.Name = "SexFim"
        Me.SexFim.Size = New System.Drawing.Size(36, 20)
        Me.SexFim.TabIndex = 21
        '
        'QuiFim
        '
        Me.QuiFim.Location = New System.Drawing.Point(261, 75)
        Me.QuiFim.Name = "QuiFim"
        Me.QuiFim.Size = New System.Drawing.Size(36, 20)
        Me.QuiFim.TabIndex = 17
        '
        'QuaFim
        '
        Me.QuaFim.Location = New System.Drawing.Point(206, 75)
        Me.QuaFim.Name = "QuaFim"
        Me.QuaFim.Size = New System.Drawing.Size(36, 20)
        Me.QuaFim.TabIndex = 13
        '
        'TerFim
        '
        Me.TerFim.Location = New System.Drawing.Point(151, 75)
        Me.TerFim.Name = "TerFim"
        Me.TerFim.Size = New System.Drawing.Size(36, 20)
        Me.TerFim.TabIndex = 9
        '
        'SegFim
        '
        Me.SegFim.Location = New System.Drawing.Point(96, 75)
        Me.SegFim.Name = "SegFim"
        Me.SegFim.Size = New System.Drawing.Size(36, 20)
        Me.SegFim.TabIndex = 5
        '
        'LBDom
        '
        Me.LBDom.AutoSize = True
        Me.LBDom.Location = New System.Drawing.Point(427, 24)
        Me.LBDom.Name = "LBDom"
        Me.LBDom.Size = New System.Drawing.Size(35, 13)
        Me.LBDom.TabIndex = 27
        Me.LBDom.Text = "DOM:"
        '
        'LBSab
        '
        Me.LBSab.AutoSize = True
        Me.LBSab.Location = New System.Drawing.Point(372, 24)
        Me.LBSab.Name = "LBSab"
        Me.LBSab.Size = New System.Drawing.Size(31, 13)
        Me.LBSab.TabIndex = 23
        Me.LBSab.Text = "SAB:"
        '
        'LBSex
        '
        Me.LBSex.AutoSize = True
        Me.LBSex.Location = New System.Drawing.Point(317, 24)
        Me.LBSex.Name = "LBSex"
        Me.LBSex.Size = New System.Drawing.Size(31, 13)
        Me.LBSex.TabIndex = 19
        Me.LBSex.Text = "SEX:"
        '
        'LBQui
        '
        Me.LBQui.AutoSize = True
        Me.LBQui.Location = New System.Drawing.Point(262, 24)
        Me.LBQui.Name = "LBQui"
        Me.LBQui.Size = New System.Drawing.Size(29, 13)
        Me.LBQui.TabIndex = 15
        Me.LBQui.Text = "QUI:"
        '
        'LBQua
        '
        Me.LBQua.AutoSize = True
        Me.LBQua.Location = New System.Drawing.Point(207, 24)
        Me.LBQua.Name = "LBQua"
        Me.LBQua.Size = New System.Drawing.Size(33, 13)
        Me.LBQua.TabIndex = 11
        Me.LBQua.Text = "QUA:"
        '
        'LBTer
        '
        Me.LBTer.AutoSize = True
        Me.LBTer.Location = New System.Drawing.Point(152, 24)
        Me.LBTer.Name = "LBTer"
        Me.LBTer.Size = New System.Drawing.Size(32, 13)
        Me.LBTer.TabIndex = 7
        Me.LBTer.Text = "TER:"
        '
        'LBSeg
        '
        Me.LBSeg.AutoSize = True
        Me.LBSeg.Location = New System.Drawing.Point(97, 24)
        Me.LBSeg.Name = "LBSeg"
        Me.LBSeg.Size = New System.Drawing.Size(32, 13)
        Me.LBSeg.TabIndex = 3
        Me.LBSeg.Text = "SEG:"
        '
        'DomInicio
        '
        Me.DomInicio.Location = New System.Drawing.Point(426, 40)
        Me.DomInicio.Name = "DomInicio"
        Me.DomInicio.Size = New System.Drawing.Size(36, 20)
        Me.DomInicio.TabIndex = 28
        '
        'SabInicio
        '
        Me.SabInicio.Location = New System.Drawing.Point(371, 40)
        Me.SabInicio.Name = "SabInicio"
        Me.SabInicio.Size = New System.Drawing.Size(36, 20)
        Me.SabInicio.TabIndex = 24
        '
        'SexInicio
        '
        Me.SexInicio.Location = New System.Drawing.Point(316, 40)
        Me.SexInicio.Name = "SexInicio"
        Me.SexInicio.Size = New System.Drawing.Size(36, 20)
        Me.SexInicio.TabIndex = 20
        '
        'QuiInicio
        '
        Me.QuiInicio.Location = New System.Drawing.Point(261, 40)
        Me.QuiInicio.Name = "QuiInicio"
        Me.QuiInicio.Size = New System.Drawing.Size(36, 20)
        Me.QuiInicio.TabIndex = 16
        '
        'QuaInicio
        '
        Me.QuaInicio.Location = New System.Drawing.Point(206, 40)
        Me.QuaInicio.Name = "QuaInicio"
        Me.QuaInicio.Size = New System.Drawing.Size(36, 20)
        Me.QuaInicio.TabIndex = 12
        '
        'TerInicio
        '
        Me.TerInicio.Location = New System.Drawing.Point(151, 40)
        Me.TerInicio.Name = "TerInicio"
        Me.TerInicio.Size = New System.Drawing.Size(36, 20)
        Me.TerInicio.TabIndex = 8
        '
        'SegInicio
        '
        Me.SegInicio.Location = New System.Drawing.Point(96, 40)
        Me.SegInicio.Name = "SegInicio"
        Me.SegInicio.Size = New System.Drawing.Size(36, 20)
        Me.SegInicio.TabIndex = 4
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(419, 276)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 15
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(257, 276)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 13
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(338, 276)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 14
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 276)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 8
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 276)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 12
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 276)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 9
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 276)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 11
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 276)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 10
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(105, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 2
        Me.LBData.Text = "Data:"
        '
        'LBTempo
        '
        Me.LBTempo.AutoSize = True
        Me.LBTempo.Location = New System.Drawing.Point(361, 56)
        Me.LBTempo.Name = "LBTempo"
        Me.LBTempo.Size = New System.Drawing.Size(43, 13)
        Me.LBTempo.TabIndex = 5
        Me.LBTempo.Text = "Tempo:"
        '
        'Tempo
        '
        Me.Tempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tempo.Location = New System.Drawing.Point(364, 72)
        Me.Tempo.Name = "Tempo"
        Me.Tempo.Size = New System.Drawing.Size(130, 20)
        Me.Tempo.TabIndex = 6
        Me.Tempo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBTempo
        '
        Me.CBTempo.AutoSize = True
        Me.CBTempo.Location = New System.Drawing.Point(218, 74)
        Me.CBTempo.Name = "CBTempo"
        Me.CBTempo.Size = New System.Drawing.Size(82, 17)
        Me.CBTempo.TabIndex = 4
        Me.CBTempo.Text = "Não Tempo"
        Me.CBTempo.UseVisualStyleBackColor = True
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(108, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 3
        '
        'RegTempoReq
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(508, 308)
        Me.Controls.Add(Me.CBTempo)
        Me.Controls.Add(Me.Tempo)
        Me.Controls.Add(Me.LBTempo)
        Me.Controls.Add(Me.LBData)
        Me.Controls.Add(Me.Data)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBValDiarios)
        Me.Controls.Add(Me.Entidade)
        Me.Controls.Add(Me.CodEntidade)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegTempoReq"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RegTempoReq"
        Me.GBValDiarios.ResumeLayout(False)
        Me.GBValDiarios.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Entidade As System.Windows.Forms.Button
    Friend WithEvents CodEntidade As System.Windows.Forms.TextBox
    Friend WithEvents GBValDiarios As System.Windows.Forms.GroupBox
    Friend WithEvents SegInicio As WindowsControl.TimeControl
    Friend WithEvents LBSeg As System.Windows.Forms.Label
    Friend WithEvents DomInicio As WindowsControl.TimeControl
    Friend WithEvents SabInicio As WindowsControl.TimeControl
End Class
