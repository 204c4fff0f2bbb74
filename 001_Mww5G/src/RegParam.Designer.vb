<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegParam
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegParam))
        Me.UndRef = New System.Windows.Forms.Button()
        Me.CodUndRef = New System.Windows.Forms.TextBox()
        Me.Entidade = New System.Windows.Forms.Button()
        Me.GBValoresAnuais = New System.Windows.Forms.GroupBox()
        Me.LBFTotal = New System.Windows.Forms.Label()
        Me.LBTotal = New System.Windows.Forms.Label()
        Me.CBFTotal = New System.Windows.Forms.ComboBox()
        Me.Total = New System.Windows.Forms.Label()
        Me.CBValoresFixos = New System.Windows.Forms.CheckBox()
        Me.Dezembro = New System.Windows.Forms.TextBox()
        Me.Janeiro = New System.Windows.Forms.TextBox()
        Me.Fevereiro = New System.Windows.Forms.TextBox()
        Me.Março = New System.Windows.Forms.TextBox()
        Me.Abril = New System.Windows.Forms.TextBox()
        Me.LBJul = New System.Windows.Forms.Label()
        Me.Maio = New System.Windows.Forms.TextBox()
        Me.LBAgo = New System.Windows.Forms.Label()
        Me.Junho = New System.Windows.Forms.TextBox()
        Me.LBSet = New System.Windows.Forms.Label()
        Me.LBJan = New System.Windows.Forms.Label()
        Me.LBOut = New System.Windows.Forms.Label()
        Me.LBFev = New System.Windows.Forms.Label()
        Me.LBNov = New System.Windows.Forms.Label()
        Me.LBMar = New System.Windows.Forms.Label()
        Me.LBDez = New System.Windows.Forms.Label()
        Me.LBAbr = New System.Windows.Forms.Label()
        Me.Julho = New System.Windows.Forms.TextBox()
        Me.LBMai = New System.Windows.Forms.Label()
        Me.Agosto = New System.Windows.Forms.TextBox()
        Me.LBJun = New System.Windows.Forms.Label()
        Me.Setembro = New System.Windows.Forms.TextBox()
        Me.Novembro = New System.Windows.Forms.TextBox()
        Me.Outubro = New System.Windows.Forms.TextBox()
        Me.Ano = New System.Windows.Forms.TextBox()
        Me.CodEntidade = New System.Windows.Forms.TextBox()
        Me.LBAno = New System.Windows.Forms.Label()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GBValoresAnuais.SuspendLayout()
        Me.SuspendLayout()
        '
        'UndRef
        '
        Me.UndRef.BackColor = System.Drawing.SystemColors.Control
        Me.UndRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UndRef.ForeColor = System.Drawing.Color.Brown
        Me.UndRef.Location = New System.Drawing.Point(12, 63)
        Me.UndRef.Name = "UndRef"
        Me.UndRef.Size = New System.Drawing.Size(90, 23)
        Me.UndRef.TabIndex = 4
        Me.UndRef.Text = "Parâmetro"
        Me.UndRef.UseVisualStyleBackColor = True
        '
        'CodUndRef
        '
        Me.CodUndRef.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodUndRef.Location = New System.Drawing.Point(108, 65)
        Me.CodUndRef.MaxLength = 20
        Me.CodUndRef.Name = "CodUndRef"
        Me.CodUndRef.Size = New System.Drawing.Size(494, 20)
        Me.CodUndRef.TabIndex = 5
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
        'GBValoresAnuais
        '
        Me.GBValoresAnuais.Controls.Add(Me.LBFTotal)
        Me.GBValoresAnuais.Controls.Add(Me.LBTotal)
        Me.GBValoresAnuais.Controls.Add(Me.CBFTotal)
        Me.GBValoresAnuais.Controls.Add(Me.Total)
        Me.GBValoresAnuais.Controls.Add(Me.CBValoresFixos)
        Me.GBValoresAnuais.Controls.Add(Me.Dezembro)
        Me.GBValoresAnuais.Controls.Add(Me.Janeiro)
        Me.GBValoresAnuais.Controls.Add(Me.Fevereiro)
        Me.GBValoresAnuais.Controls.Add(Me.Março)
        Me.GBValoresAnuais.Controls.Add(Me.Abril)
        Me.GBValoresAnuais.Controls.Add(Me.LBJul)
        Me.GBValoresAnuais.Controls.Add(Me.Maio)
        Me.GBValoresAnuais.Controls.Add(Me.LBAgo)
        Me.GBValoresAnuais.Controls.Add(Me.Junho)
        Me.GBValoresAnuais.Controls.Add(Me.LBSet)
        Me.GBValoresAnuais.Controls.Add(Me.LBJan)
        Me.GBValoresAnuais.Controls.Add(Me.LBOut)
        Me.GBValoresAnuais.Controls.Add(Me.LBFev)
        Me.GBValoresAnuais.Controls.Add(Me.LBNov)
        Me.GBValoresAnuais.Controls.Add(Me.LBMar)
        Me.GBValoresAnuais.Controls.Add(Me.LBDez)
        Me.GBValoresAnuais.Controls.Add(Me.LBAbr)
        Me.GBValoresAnuais.Controls.Add(Me.Julho)
        Me.GBValoresAnuais.Controls.Add(Me.LBMai)
        Me.GBValoresAnuais.Controls.Add(Me.Agosto)
        Me.GBValoresAnuais.Controls.Add(Me.LBJun)
        Me.GBValoresAnuais.Controls.Add(Me.Setembro)
        Me.GBValoresAnuais.Controls.Add(Me.Novembro)
        Me.GBValoresAnuais.Controls.Add(Me.Outubro)
        Me.GBValoresAnuais.Location = New System.Drawing.Point(12, 100)
        Me.GBValoresAnuais.Name = "GBValoresAnuais"
        Me.GBValoresAnuais.Size = New System.Drawing.Size(590, 160)
        Me.GBValoresAnuais.TabIndex = 6
        Me.GBValoresAnuais.TabStop = False
        Me.GBValoresAnuais.Text = "Valores Mensais"
        '
        'LBFTotal
        '
        Me.LBFTotal.AutoSize = True
        Me.LBFTotal.Location = New System.Drawing.Point(203, 104)
        Me.LBFTotal.Name = "LBFTotal"
        Me.LBFTotal.Size = New System.Drawing.Size(112, 13)
        Me.LBFTotal.TabIndex = 25
        Me.LBFTotal.Text = "Fórmula Cálculo Total:"
        '
        'LBTotal
        '
        Me.LBTotal.AutoSize = True
        Me.LBTotal.Location = New System.Drawing.Point(460, 104)
        Me.LBTotal.Name = "LBTotal"
        Me.LBTotal.Size = New System.Drawing.Size(34, 13)
        Me.LBTotal.TabIndex = 27
        Me.LBTotal.Text = "Total:"
        '
        'CBFTotal
        '
        Me.CBFTotal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBFTotal.FormattingEnabled = True
        Me.CBFTotal.Location = New System.Drawing.Point(206, 120)
        Me.CBFTotal.Name = "CBFTotal"
        Me.CBFTotal.Size = New System.Drawing.Size(120, 21)
        Me.CBFTotal.TabIndex = 26
        '
        'Total
        '
        Me.Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Total.Location = New System.Drawing.Point(463, 120)
        Me.Total.Name = "Total"
        Me.Total.Size = New System.Drawing.Size(110, 20)
        Me.Total.TabIndex = 28
        Me.Total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBValoresFixos
        '
        Me.CBValoresFixos.AutoSize = True
        Me.CBValoresFixos.Location = New System.Drawing.Point(20, 120)
        Me.CBValoresFixos.Name = "CBValoresFixos"
        Me.CBValoresFixos.Size = New System.Drawing.Size(130, 17)
        Me.CBValoresFixos.TabIndex = 24
        Me.CBValoresFixos.Text = "Valores Mensais Fixos"
        Me.CBValoresFixos.UseVisualStyleBackColor = True
        '
        'Dezembro
        '
        Me.Dezembro.Location = New System.Drawing.Point(488, 80)
        Me.Dezembro.MaxLength = 12
        Me.Dezembro.Name = "Dezembro"
        Me.Dezembro.Size = New System.Drawing.Size(85, 20)
        Me.Dezembro.TabIndex = 23
        Me.Dezembro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Janeiro
        '
        Me.Janeiro.Location = New System.Drawing.Point(18, 40)
        Me.Janeiro.MaxLength = 12
        Me.Janeiro.Name = "Janeiro"
        Me.Janeiro.Size = New System.Drawing.Size(85, 20)
        Me.Janeiro.TabIndex = 1
        Me.Janeiro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Fevereiro
        '
        Me.Fevereiro.Location = New System.Drawing.Point(112, 41)
        Me.Fevereiro.MaxLength = 12
        Me.Fevereiro.Name = "Fevereiro"
        Me.Fevereiro.Size = New System.Drawing.Size(85, 20)
        Me.Fevereiro.TabIndex = 3
        Me.Fevereiro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Março
        '
        Me.Março.Location = New System.Drawing.Point(206, 40)
        Me.Março.MaxLength = 12
        Me.Março.Name = "Março"
        Me.Março.Size = New System.Drawing.Size(85, 20)
        Me.Março.TabIndex = 5
        Me.Março.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Abril
        '
        Me.Abril.Location = New System.Drawing.Point(300, 40)
        Me.Abril.MaxLength = 12
        Me.Abril.Name = "Abril"
        Me.Abril.Size = New System.Drawing.Size(85, 20)
        Me.Abril.TabIndex = 7
        Me.Abril.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBJul
        '
        Me.LBJul.AutoSize = True
        Me.LBJul.Location = New System.Drawing.Point(15, 64)
        Me.LBJul.Name = "LBJul"
        Me.LBJul.Size = New System.Drawing.Size(23, 13)
        Me.LBJul.TabIndex = 12
        Me.LBJul.Text = "Jul:"
        '
        'Maio
        '
        Me.Maio.Location = New System.Drawing.Point(394, 40)
        Me.Maio.MaxLength = 12
        Me.Maio.Name = "Maio"
        Me.Maio.Size = New System.Drawing.Size(85, 20)
        Me.Maio.TabIndex = 9
        Me.Maio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBAgo
        '
        Me.LBAgo.AutoSize = True
        Me.LBAgo.Location = New System.Drawing.Point(109, 64)
        Me.LBAgo.Name = "LBAgo"
        Me.LBAgo.Size = New System.Drawing.Size(29, 13)
        Me.LBAgo.TabIndex = 14
        Me.LBAgo.Text = "Ago:"
        '
        'Junho
        '
        Me.Junho.Location = New System.Drawing.Point(488, 40)
        Me.Junho.MaxLength = 12
        Me.Junho.Name = "Junho"
        Me.Junho.Size = New System.Drawing.Size(85, 20)
        Me.Junho.TabIndex = 11
        Me.Junho.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBSet
        '
        Me.LBSet.AutoSize = True
        Me.LBSet.Location = New System.Drawing.Point(203, 64)
        Me.LBSet.Name = "LBSet"
        Me.LBSet.Size = New System.Drawing.Size(26, 13)
        Me.LBSet.TabIndex = 16
        Me.LBSet.Text = "Set:"
        '
        'LBJan
        '
        Me.LBJan.AutoSize = True
        Me.LBJan.Location = New System.Drawing.Point(15, 24)
        Me.LBJan.Name = "LBJan"
        Me.LBJan.Size = New System.Drawing.Size(27, 13)
        Me.LBJan.TabIndex = 0
        Me.LBJan.Text = "Jan:"
        '
        'LBOut
        '
        Me.LBOut.AutoSize = True
        Me.LBOut.Location = New System.Drawing.Point(297, 64)
        Me.LBOut.Name = "LBOut"
        Me.LBOut.Size = New System.Drawing.Size(27, 13)
        Me.LBOut.TabIndex = 18
        Me.LBOut.Text = "Out:"
        '
        'LBFev
        '
        Me.LBFev.AutoSize = True
        Me.LBFev.Location = New System.Drawing.Point(109, 24)
        Me.LBFev.Name = "LBFev"
        Me.LBFev.Size = New System.Drawing.Size(28, 13)
        Me.LBFev.TabIndex = 2
        Me.LBFev.Text = "Fev:"
        '
        'LBNov
        '
        Me.LBNov.AutoSize = True
        Me.LBNov.Location = New System.Drawing.Point(391, 64)
        Me.LBNov.Name = "LBNov"
        Me.LBNov.Size = New System.Drawing.Size(30, 13)
        Me.LBNov.TabIndex = 20
        Me.LBNov.Text = "Nov:"
        '
        'LBMar
        '
        Me.LBMar.AutoSize = True
        Me.LBMar.Location = New System.Drawing.Point(203, 24)
        Me.LBMar.Name = "LBMar"
        Me.LBMar.Size = New System.Drawing.Size(28, 13)
        Me.LBMar.TabIndex = 4
        Me.LBMar.Text = "Mar:"
        '
        'LBDez
        '
        Me.LBDez.AutoSize = True
        Me.LBDez.Location = New System.Drawing.Point(485, 64)
        Me.LBDez.Name = "LBDez"
        Me.LBDez.Size = New System.Drawing.Size(29, 13)
        Me.LBDez.TabIndex = 22
        Me.LBDez.Text = "Dez:"
        '
        'LBAbr
        '
        Me.LBAbr.AutoSize = True
        Me.LBAbr.Location = New System.Drawing.Point(297, 24)
        Me.LBAbr.Name = "LBAbr"
        Me.LBAbr.Size = New System.Drawing.Size(26, 13)
        Me.LBAbr.TabIndex = 6
        Me.LBAbr.Text = "Abr:"
        '
        'Julho
        '
        Me.Julho.Location = New System.Drawing.Point(18, 80)
        Me.Julho.MaxLength = 12
        Me.Julho.Name = "Julho"
        Me.Julho.Size = New System.Drawing.Size(85, 20)
        Me.Julho.TabIndex = 13
        Me.Julho.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMai
        '
        Me.LBMai.AutoSize = True
        Me.LBMai.Location = New System.Drawing.Point(391, 24)
        Me.LBMai.Name = "LBMai"
        Me.LBMai.Size = New System.Drawing.Size(27, 13)
        Me.LBMai.TabIndex = 8
        Me.LBMai.Text = "Mai:"
        '
        'Agosto
        '
        Me.Agosto.Location = New System.Drawing.Point(112, 80)
        Me.Agosto.MaxLength = 12
        Me.Agosto.Name = "Agosto"
        Me.Agosto.Size = New System.Drawing.Size(85, 20)
        Me.Agosto.TabIndex = 15
        Me.Agosto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBJun
        '
        Me.LBJun.AutoSize = True
        Me.LBJun.Location = New System.Drawing.Point(485, 24)
        Me.LBJun.Name = "LBJun"
        Me.LBJun.Size = New System.Drawing.Size(27, 13)
        Me.LBJun.TabIndex = 10
        Me.LBJun.Text = "Jun:"
        '
        'Setembro
        '
        Me.Setembro.Location = New System.Drawing.Point(206, 80)
        Me.Setembro.MaxLength = 12
        Me.Setembro.Name = "Setembro"
        Me.Setembro.Size = New System.Drawing.Size(85, 20)
        Me.Setembro.TabIndex = 17
        Me.Setembro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Novembro
        '
        Me.Novembro.Location = New System.Drawing.Point(394, 81)
        Me.Novembro.MaxLength = 12
        Me.Novembro.Name = "Novembro"
        Me.Novembro.Size = New System.Drawing.Size(85, 20)
        Me.Novembro.TabIndex = 21
        Me.Novembro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Outubro
        '
        Me.Outubro.Location = New System.Drawing.Point(300, 80)
        Me.Outubro.MaxLength = 12
        Me.Outubro.Name = "Outubro"
        Me.Outubro.Size = New System.Drawing.Size(85, 20)
        Me.Outubro.TabIndex = 19
        Me.Outubro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Ano
        '
        Me.Ano.Location = New System.Drawing.Point(532, 32)
        Me.Ano.MaxLength = 20
        Me.Ano.Name = "Ano"
        Me.Ano.Size = New System.Drawing.Size(70, 20)
        Me.Ano.TabIndex = 3
        '
        'CodEntidade
        '
        Me.CodEntidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEntidade.Location = New System.Drawing.Point(108, 32)
        Me.CodEntidade.MaxLength = 30
        Me.CodEntidade.Name = "CodEntidade"
        Me.CodEntidade.Size = New System.Drawing.Size(400, 20)
        Me.CodEntidade.TabIndex = 1
        '
        'LBAno
        '
        Me.LBAno.AutoSize = True
        Me.LBAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAno.ForeColor = System.Drawing.Color.Brown
        Me.LBAno.Location = New System.Drawing.Point(529, 16)
        Me.LBAno.Name = "LBAno"
        Me.LBAno.Size = New System.Drawing.Size(33, 13)
        Me.LBAno.TabIndex = 2
        Me.LBAno.Text = "Ano:"
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 266)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 7
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 266)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 11
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 266)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 8
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(527, 266)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 14
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 266)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 10
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(365, 266)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 12
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 266)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 9
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(446, 266)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 13
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegParam
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(614, 298)
        Me.Controls.Add(Me.GBValoresAnuais)
        Me.Controls.Add(Me.UndRef)
        Me.Controls.Add(Me.CodUndRef)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.Entidade)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.CodEntidade)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Ano)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.LBAno)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegParam"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parâmetro"
        Me.GBValoresAnuais.ResumeLayout(False)
        Me.GBValoresAnuais.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CodEntidade As System.Windows.Forms.TextBox
    Friend WithEvents Janeiro As System.Windows.Forms.TextBox
    Friend WithEvents LBJan As System.Windows.Forms.Label
    Friend WithEvents Junho As System.Windows.Forms.TextBox
    Friend WithEvents Maio As System.Windows.Forms.TextBox
    Friend WithEvents Abril As System.Windows.Forms.TextBox
    Friend WithEvents Março As System.Windows.Forms.TextBox
    Friend WithEvents Fevereiro As System.Windows.Forms.TextBox
    Friend WithEvents LBJul As System.Windows.Forms.Label
    Friend WithEvents LBAgo As System.Windows.Forms.Label
    Friend WithEvents LBSet As System.Windows.Forms.Label
    Friend WithEvents LBOut As System.Windows.Forms.Label
    Friend WithEvents LBNov As System.Windows.Forms.Label
    Friend WithEvents LBDez As System.Windows.Forms.Label
    Friend WithEvents Julho As System.Windows.Forms.TextBox
    Friend WithEvents Agosto As System.Windows.Forms.TextBox
    Friend WithEvents Setembro As System.Windows.Forms.TextBox
    Friend WithEvents Outubro As System.Windows.Forms.TextBox
    Friend WithEvents Novembro As System.Windows.Forms.TextBox
    Friend WithEvents Dezembro As System.Windows.Forms.TextBox
    Friend WithEvents LBJun As System.Windows.Forms.Label
    Friend WithEvents LBMai As System.Windows.Forms.Label
    Friend WithEvents LBAbr As System.Windows.Forms.Label
    Friend WithEvents LBMar As System.Windows.Forms.Label
    Friend WithEvents LBFev As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Ano As System.Windows.Forms.TextBox
    Friend WithEvents GBValoresAnuais As System.Windows.Forms.GroupBox
    Friend WithEvents LBAno As System.Windows.Forms.Label
    Friend WithEvents CBValoresFixos As System.Windows.Forms.CheckBox
    Friend WithEvents CBFTotal As System.Windows.Forms.ComboBox
    Friend WithEvents Total As System.Windows.Forms.Label
    Friend WithEvents LBTotal As System.Windows.Forms.Label
    Friend WithEvents LBFTotal As System.Windows.Forms.Label
    Friend WithEvents CodUndRef As System.Windows.Forms.TextBox
    Friend WithEvents Entidade As System.Windows.Forms.Button
    Friend WithEvents UndRef As System.Windows.Forms.Button
End Class
