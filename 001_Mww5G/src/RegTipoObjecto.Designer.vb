Partial Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegTipoObjecto))
        Me.Descricao = New System.Windows.Forms.TextBox()
        Me.LBDescricao = New System.Windows.Forms.Label()
        Me.Codigo = New System.Windows.Forms.TextBox()
        Me.LBCodigo = New System.Windows.Forms.Label()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBCaract01 = New System.Windows.Forms.TabPage()
        Me.Car20 = New System.Windows.Forms.TextBox()
        Me.LB10 = New System.Windows.Forms.Label()
        Me.LB20 = New System.Windows.Forms.Label()
        Me.Car10 = New System.Windows.Forms.TextBox()
        Me.LB09 = New System.Windows.Forms.Label()
        Me.Car19 = New System.Windows.Forms.TextBox()
        Me.Car09 = New System.Windows.Forms.TextBox()
        Me.LB08 = New System.Windows.Forms.Label()
        Me.LB19 = New System.Windows.Forms.Label()
        Me.Car08 = New System.Windows.Forms.TextBox()
        Me.LB07 = New System.Windows.Forms.Label()
        Me.Car18 = New System.Windows.Forms.TextBox()
        Me.Car07 = New System.Windows.Forms.TextBox()
        Me.LB05 = New System.Windows.Forms.Label()
        Me.LB18 = New System.Windows.Forms.Label()
        Me.Car05 = New System.Windows.Forms.TextBox()
        Me.LB04 = New System.Windows.Forms.Label()
        Me.Car17 = New System.Windows.Forms.TextBox()
        Me.Car04 = New System.Windows.Forms.TextBox()
        Me.LB03 = New System.Windows.Forms.Label()
        Me.LB17 = New System.Windows.Forms.Label()
        Me.Car03 = New System.Windows.Forms.TextBox()
        Me.LB02 = New System.Windows.Forms.Label()
        Me.Car16 = New System.Windows.Forms.TextBox()
        Me.Car02 = New System.Windows.Forms.TextBox()
        Me.LB16 = New System.Windows.Forms.Label()
        Me.LB01 = New System.Windows.Forms.Label()
        Me.LB06 = New System.Windows.Forms.Label()
        Me.Car06 = New System.Windows.Forms.TextBox()
        Me.Car01 = New System.Windows.Forms.TextBox()
        Me.Car15 = New System.Windows.Forms.TextBox()
        Me.Car11 = New System.Windows.Forms.TextBox()
        Me.Car12 = New System.Windows.Forms.TextBox()
        Me.LB15 = New System.Windows.Forms.Label()
        Me.LB12 = New System.Windows.Forms.Label()
        Me.LB13 = New System.Windows.Forms.Label()
        Me.Car14 = New System.Windows.Forms.TextBox()
        Me.LB11 = New System.Windows.Forms.Label()
        Me.Car13 = New System.Windows.Forms.TextBox()
        Me.LB14 = New System.Windows.Forms.Label()
        Me.TBCaract02 = New System.Windows.Forms.TabPage()
        Me.Car40 = New System.Windows.Forms.TextBox()
        Me.Car31 = New System.Windows.Forms.TextBox()
        Me.Car32 = New System.Windows.Forms.TextBox()
        Me.LB40 = New System.Windows.Forms.Label()
        Me.LB31 = New System.Windows.Forms.Label()
        Me.LB32 = New System.Windows.Forms.Label()
        Me.Car39 = New System.Windows.Forms.TextBox()
        Me.Car33 = New System.Windows.Forms.TextBox()
        Me.LB33 = New System.Windows.Forms.Label()
        Me.LB39 = New System.Windows.Forms.Label()
        Me.Car34 = New System.Windows.Forms.TextBox()
        Me.LB34 = New System.Windows.Forms.Label()
        Me.Car38 = New System.Windows.Forms.TextBox()
        Me.Car35 = New System.Windows.Forms.TextBox()
        Me.LB35 = New System.Windows.Forms.Label()
        Me.LB38 = New System.Windows.Forms.Label()
        Me.LB36 = New System.Windows.Forms.Label()
        Me.Car36 = New System.Windows.Forms.TextBox()
        Me.Car37 = New System.Windows.Forms.TextBox()
        Me.LB37 = New System.Windows.Forms.Label()
        Me.Car30 = New System.Windows.Forms.TextBox()
        Me.Car21 = New System.Windows.Forms.TextBox()
        Me.Car22 = New System.Windows.Forms.TextBox()
        Me.LB30 = New System.Windows.Forms.Label()
        Me.LB21 = New System.Windows.Forms.Label()
        Me.LB22 = New System.Windows.Forms.Label()
        Me.Car29 = New System.Windows.Forms.TextBox()
        Me.Car23 = New System.Windows.Forms.TextBox()
        Me.LB23 = New System.Windows.Forms.Label()
        Me.LB29 = New System.Windows.Forms.Label()
        Me.Car24 = New System.Windows.Forms.TextBox()
        Me.LB24 = New System.Windows.Forms.Label()
        Me.Car28 = New System.Windows.Forms.TextBox()
        Me.Car25 = New System.Windows.Forms.TextBox()
        Me.LB25 = New System.Windows.Forms.Label()
        Me.LB28 = New System.Windows.Forms.Label()
        Me.LB26 = New System.Windows.Forms.Label()
        Me.Car26 = New System.Windows.Forms.TextBox()
        Me.Car27 = New System.Windows.Forms.TextBox()
        Me.LB27 = New System.Windows.Forms.Label()
        Me.TBOrgaos = New System.Windows.Forms.TabPage()
        Me.ExcluirOrgao = New System.Windows.Forms.Button()
        Me.AbrirOrgao = New System.Windows.Forms.Button()
        Me.IncluirOrgao = New System.Windows.Forms.Button()
        Me.LVOrgaos = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Incluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Excluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBSintomas = New System.Windows.Forms.TabPage()
        Me.ExcluirSintoma = New System.Windows.Forms.Button()
        Me.IncluirSintoma = New System.Windows.Forms.Button()
        Me.LVSintomas = New WindowsControl.ListViewMWW()
        Me.TBCausas = New System.Windows.Forms.TabPage()
        Me.ExcluirCausa = New System.Windows.Forms.Button()
        Me.IncluirCausa = New System.Windows.Forms.Button()
        Me.LVCausas = New WindowsControl.ListViewMWW()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TB1.SuspendLayout()
        Me.TBCaract01.SuspendLayout()
        Me.TBCaract02.SuspendLayout()
        Me.TBOrgaos.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.TBSintomas.SuspendLayout()
        Me.TBCausas.SuspendLayout()
        Me.SuspendLayout()
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(80, 32)
        Me.Descricao.MaxLength = 30
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Descricao.Size = New System.Drawing.Size(435, 20)
        Me.Descricao.TabIndex = 3
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricao.ForeColor = System.Drawing.Color.Brown
        Me.LBDescricao.Location = New System.Drawing.Point(77, 16)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(68, 13)
        Me.LBDescricao.TabIndex = 2
        Me.LBDescricao.Text = "Descrição:"
        Me.LBDescricao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(10, 32)
        Me.Codigo.MaxLength = 5
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(60, 20)
        Me.Codigo.TabIndex = 1
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(7, 16)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 0
        Me.LBCodigo.Text = "Código:"
        Me.LBCodigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBCaract01)
        Me.TB1.Controls.Add(Me.TBCaract02)
        Me.TB1.Controls.Add(Me.TBOrgaos)
        Me.TB1.Controls.Add(Me.TBSintomas)
        Me.TB1.Controls.Add(Me.TBCausas)
        Me.TB1.Location = New System.Drawing.Point(10, 66)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(505, 322)
        Me.TB1.TabIndex = 4
        '
        'TBCaract01
        '
        Me.TBCaract01.Controls.Add(Me.Car20)
        Me.TBCaract01.Controls.Add(Me.LB10)
        Me.TBCaract01.Controls.Add(Me.LB20)
        Me.TBCaract01.Controls.Add(Me.Car10)
        Me.TBCaract01.Controls.Add(Me.LB09)
        Me.TBCaract01.Controls.Add(Me.Car19)
        Me.TBCaract01.Controls.Add(Me.Car09)
        Me.TBCaract01.Controls.Add(Me.LB08)
        Me.TBCaract01.Controls.Add(Me.LB19)
        Me.TBCaract01.Controls.Add(Me.Car08)
        Me.TBCaract01.Controls.Add(Me.LB07)
        Me.TBCaract01.Controls.Add(Me.Car18)
        Me.TBCaract01.Controls.Add(Me.Car07)
        Me.TBCaract01.Controls.Add(Me.LB05)
        Me.TBCaract01.Controls.Add(Me.LB18)
        Me.TBCaract01.Controls.Add(Me.Car05)
        Me.TBCaract01.Controls.Add(Me.LB04)
        Me.TBCaract01.Controls.Add(Me.Car17)
        Me.TBCaract01.Controls.Add(Me.Car04)
        Me.TBCaract01.Controls.Add(Me.LB03)
        Me.TBCaract01.Controls.Add(Me.LB17)
        Me.TBCaract01.Controls.Add(Me.Car03)
        Me.TBCaract01.Controls.Add(Me.LB02)
        Me.TBCaract01.Controls.Add(Me.Car16)
        Me.TBCaract01.Controls.Add(Me.Car02)
        Me.TBCaract01.Controls.Add(Me.LB16)
        Me.TBCaract01.Controls.Add(Me.LB01)
        Me.TBCaract01.Controls.Add(Me.LB06)
        Me.TBCaract01.Controls.Add(Me.Car06)
        Me.TBCaract01.Controls.Add(Me.Car01)
        Me.TBCaract01.Controls.Add(Me.Car15)
        Me.TBCaract01.Controls.Add(Me.Car11)
        Me.TBCaract01.Controls.Add(Me.Car12)
        Me.TBCaract01.Controls.Add(Me.LB15)
        Me.TBCaract01.Controls.Add(Me.LB12)
        Me.TBCaract01.Controls.Add(Me.LB13)
        Me.TBCaract01.Controls.Add(Me.Car14)
        Me.TBCaract01.Controls.Add(Me.LB11)
        Me.TBCaract01.Controls.Add(Me.Car13)
        Me.TBCaract01.Controls.Add(Me.LB14)
        Me.TBCaract01.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract01.Name = "TBCaract01"
        Me.TBCaract01.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCaract01.Size = New System.Drawing.Size(497, 296)
        Me.TBCaract01.TabIndex = 0
        Me.TBCaract01.Text = "Características 01..20"
        Me.TBCaract01.UseVisualStyleBackColor = True
        '
        'Car20
        '
        Me.Car20.Location = New System.Drawing.Point(283, 258)
        Me.Car20.MaxLength = 20
        Me.Car20.Name = "Car20"
        Me.Car20.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car20.Size = New System.Drawing.Size(200, 20)
        Me.Car20.TabIndex = 39
        '
        'LB10
        '
        Me.LB10.Location = New System.Drawing.Point(10, 256)
        Me.LB10.Name = "LB10"
        Me.LB10.Size = New System.Drawing.Size(25, 20)
        Me.LB10.TabIndex = 18
        Me.LB10.Text = "10"
        Me.LB10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB20
        '
        Me.LB20.Location = New System.Drawing.Point(252, 256)
        Me.LB20.Name = "LB20"
        Me.LB20.Size = New System.Drawing.Size(25, 20)
        Me.LB20.TabIndex = 38
        Me.LB20.Text = "20"
        Me.LB20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car10
        '
        Me.Car10.Location = New System.Drawing.Point(41, 258)
        Me.Car10.MaxLength = 20
        Me.Car10.Name = "Car10"
        Me.Car10.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car10.Size = New System.Drawing.Size(200, 20)
        Me.Car10.TabIndex = 19
        '
        'LB09
        '
        Me.LB09.Location = New System.Drawing.Point(10, 230)
        Me.LB09.Name = "LB09"
        Me.LB09.Size = New System.Drawing.Size(25, 20)
        Me.LB09.TabIndex = 16
        Me.LB09.Text = "09"
        Me.LB09.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car19
        '
        Me.Car19.Location = New System.Drawing.Point(283, 232)
        Me.Car19.MaxLength = 20
        Me.Car19.Name = "Car19"
        Me.Car19.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car19.Size = New System.Drawing.Size(200, 20)
        Me.Car19.TabIndex = 37
        '
        'Car09
        '
        Me.Car09.Location = New System.Drawing.Point(41, 232)
        Me.Car09.MaxLength = 20
        Me.Car09.Name = "Car09"
        Me.Car09.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car09.Size = New System.Drawing.Size(200, 20)
        Me.Car09.TabIndex = 17
        '
        'LB08
        '
        Me.LB08.Location = New System.Drawing.Point(10, 204)
        Me.LB08.Name = "LB08"
        Me.LB08.Size = New System.Drawing.Size(25, 20)
        Me.LB08.TabIndex = 14
        Me.LB08.Text = "08"
        Me.LB08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB19
        '
        Me.LB19.Location = New System.Drawing.Point(252, 230)
        Me.LB19.Name = "LB19"
        Me.LB19.Size = New System.Drawing.Size(25, 20)
        Me.LB19.TabIndex = 36
        Me.LB19.Text = "19"
        Me.LB19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car08
        '
        Me.Car08.Location = New System.Drawing.Point(41, 206)
        Me.Car08.MaxLength = 20
        Me.Car08.Name = "Car08"
        Me.Car08.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car08.Size = New System.Drawing.Size(200, 20)
        Me.Car08.TabIndex = 15
        '
        'LB07
        '
        Me.LB07.Location = New System.Drawing.Point(10, 178)
        Me.LB07.Name = "LB07"
        Me.LB07.Size = New System.Drawing.Size(25, 20)
        Me.LB07.TabIndex = 12
        Me.LB07.Text = "07"
        Me.LB07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car18
        '
        Me.Car18.Location = New System.Drawing.Point(283, 206)
        Me.Car18.MaxLength = 20
        Me.Car18.Name = "Car18"
        Me.Car18.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car18.Size = New System.Drawing.Size(200, 20)
        Me.Car18.TabIndex = 35
        '
        'Car07
        '
        Me.Car07.Location = New System.Drawing.Point(41, 180)
        Me.Car07.MaxLength = 20
        Me.Car07.Name = "Car07"
        Me.Car07.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car07.Size = New System.Drawing.Size(200, 20)
        Me.Car07.TabIndex = 13
        '
        'LB05
        '
        Me.LB05.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LB05.Location = New System.Drawing.Point(10, 126)
        Me.LB05.Name = "LB05"
        Me.LB05.Size = New System.Drawing.Size(25, 20)
        Me.LB05.TabIndex = 8
        Me.LB05.Text = "05"
        Me.LB05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB18
        '
        Me.LB18.Location = New System.Drawing.Point(252, 204)
        Me.LB18.Name = "LB18"
        Me.LB18.Size = New System.Drawing.Size(25, 20)
        Me.LB18.TabIndex = 34
        Me.LB18.Text = "18"
        Me.LB18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car05
        '
        Me.Car05.Location = New System.Drawing.Point(41, 128)
        Me.Car05.MaxLength = 20
        Me.Car05.Name = "Car05"
        Me.Car05.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car05.Size = New System.Drawing.Size(200, 20)
        Me.Car05.TabIndex = 9
        '
        'LB04
        '
        Me.LB04.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB04.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB04.Location = New System.Drawing.Point(10, 100)
        Me.LB04.Name = "LB04"
        Me.LB04.Size = New System.Drawing.Size(25, 20)
        Me.LB04.TabIndex = 6
        Me.LB04.Text = "04"
        Me.LB04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car17
        '
        Me.Car17.Location = New System.Drawing.Point(283, 180)
        Me.Car17.MaxLength = 20
        Me.Car17.Name = "Car17"
        Me.Car17.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car17.Size = New System.Drawing.Size(200, 20)
        Me.Car17.TabIndex = 33
        '
        'Car04
        '
        Me.Car04.Location = New System.Drawing.Point(41, 102)
        Me.Car04.MaxLength = 20
        Me.Car04.Name = "Car04"
        Me.Car04.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car04.Size = New System.Drawing.Size(200, 20)
        Me.Car04.TabIndex = 7
        '
        'LB03
        '
        Me.LB03.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB03.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB03.Location = New System.Drawing.Point(10, 74)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(25, 20)
        Me.LB03.TabIndex = 4
        Me.LB03.Text = "03"
        Me.LB03.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB17
        '
        Me.LB17.Location = New System.Drawing.Point(252, 178)
        Me.LB17.Name = "LB17"
        Me.LB17.Size = New System.Drawing.Size(25, 20)
        Me.LB17.TabIndex = 32
        Me.LB17.Text = "17"
        Me.LB17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car03
        '
        Me.Car03.Location = New System.Drawing.Point(41, 76)
        Me.Car03.MaxLength = 20
        Me.Car03.Name = "Car03"
        Me.Car03.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car03.Size = New System.Drawing.Size(200, 20)
        Me.Car03.TabIndex = 5
        '
        'LB02
        '
        Me.LB02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB02.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB02.Location = New System.Drawing.Point(10, 48)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(25, 20)
        Me.LB02.TabIndex = 2
        Me.LB02.Text = "02"
        Me.LB02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car16
        '
        Me.Car16.Location = New System.Drawing.Point(283, 154)
        Me.Car16.MaxLength = 20
        Me.Car16.Name = "Car16"
        Me.Car16.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car16.Size = New System.Drawing.Size(200, 20)
        Me.Car16.TabIndex = 31
        '
        'Car02
        '
        Me.Car02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car02.Location = New System.Drawing.Point(41, 50)
        Me.Car02.MaxLength = 20
        Me.Car02.Name = "Car02"
        Me.Car02.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car02.Size = New System.Drawing.Size(200, 20)
        Me.Car02.TabIndex = 3
        '
        'LB16
        '
        Me.LB16.Location = New System.Drawing.Point(252, 152)
        Me.LB16.Name = "LB16"
        Me.LB16.Size = New System.Drawing.Size(25, 20)
        Me.LB16.TabIndex = 30
        Me.LB16.Text = "16"
        Me.LB16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB01
        '
        Me.LB01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB01.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB01.Location = New System.Drawing.Point(10, 22)
        Me.LB01.Name = "LB01"
        Me.LB01.Size = New System.Drawing.Size(25, 20)
        Me.LB01.TabIndex = 0
        Me.LB01.Text = "01"
        Me.LB01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB06
        '
        Me.LB06.Location = New System.Drawing.Point(10, 152)
        Me.LB06.Name = "LB06"
        Me.LB06.Size = New System.Drawing.Size(25, 20)
        Me.LB06.TabIndex = 10
        Me.LB06.Text = "06"
        Me.LB06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car06
        '
        Me.Car06.Location = New System.Drawing.Point(41, 154)
        Me.Car06.MaxLength = 20
        Me.Car06.Name = "Car06"
        Me.Car06.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car06.Size = New System.Drawing.Size(200, 20)
        Me.Car06.TabIndex = 11
        '
        'Car01
        '
        Me.Car01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car01.Location = New System.Drawing.Point(41, 24)
        Me.Car01.MaxLength = 20
        Me.Car01.Name = "Car01"
        Me.Car01.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car01.Size = New System.Drawing.Size(200, 20)
        Me.Car01.TabIndex = 1
        '
        'Car15
        '
        Me.Car15.Location = New System.Drawing.Point(283, 128)
        Me.Car15.MaxLength = 20
        Me.Car15.Name = "Car15"
        Me.Car15.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car15.Size = New System.Drawing.Size(200, 20)
        Me.Car15.TabIndex = 29
        '
        'Car11
        '
        Me.Car11.Location = New System.Drawing.Point(283, 24)
        Me.Car11.MaxLength = 20
        Me.Car11.Name = "Car11"
        Me.Car11.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car11.Size = New System.Drawing.Size(200, 20)
        Me.Car11.TabIndex = 21
        '
        'Car12
        '
        Me.Car12.Location = New System.Drawing.Point(283, 50)
        Me.Car12.MaxLength = 20
        Me.Car12.Name = "Car12"
        Me.Car12.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car12.Size = New System.Drawing.Size(200, 20)
        Me.Car12.TabIndex = 23
        '
        'LB15
        '
        Me.LB15.Location = New System.Drawing.Point(252, 126)
        Me.LB15.Name = "LB15"
        Me.LB15.Size = New System.Drawing.Size(25, 20)
        Me.LB15.TabIndex = 28
        Me.LB15.Text = "15"
        Me.LB15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB12
        '
        Me.LB12.Location = New System.Drawing.Point(252, 48)
        Me.LB12.Name = "LB12"
        Me.LB12.Size = New System.Drawing.Size(25, 20)
        Me.LB12.TabIndex = 22
        Me.LB12.Text = "12"
        Me.LB12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB13
        '
        Me.LB13.Location = New System.Drawing.Point(252, 74)
        Me.LB13.Name = "LB13"
        Me.LB13.Size = New System.Drawing.Size(25, 20)
        Me.LB13.TabIndex = 24
        Me.LB13.Text = "13"
        Me.LB13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car14
        '
        Me.Car14.Location = New System.Drawing.Point(283, 102)
        Me.Car14.MaxLength = 20
        Me.Car14.Name = "Car14"
        Me.Car14.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car14.Size = New System.Drawing.Size(200, 20)
        Me.Car14.TabIndex = 27
        '
        'LB11
        '
        Me.LB11.Location = New System.Drawing.Point(252, 22)
        Me.LB11.Name = "LB11"
        Me.LB11.Size = New System.Drawing.Size(25, 20)
        Me.LB11.TabIndex = 20
        Me.LB11.Text = "11"
        Me.LB11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car13
        '
        Me.Car13.Location = New System.Drawing.Point(283, 76)
        Me.Car13.MaxLength = 20
        Me.Car13.Name = "Car13"
        Me.Car13.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car13.Size = New System.Drawing.Size(200, 20)
        Me.Car13.TabIndex = 25
        '
        'LB14
        '
        Me.LB14.Location = New System.Drawing.Point(252, 100)
        Me.LB14.Name = "LB14"
        Me.LB14.Size = New System.Drawing.Size(25, 20)
        Me.LB14.TabIndex = 26
        Me.LB14.Text = "14"
        Me.LB14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBCaract02
        '
        Me.TBCaract02.Controls.Add(Me.Car40)
        Me.TBCaract02.Controls.Add(Me.Car31)
        Me.TBCaract02.Controls.Add(Me.Car32)
        Me.TBCaract02.Controls.Add(Me.LB40)
        Me.TBCaract02.Controls.Add(Me.LB31)
        Me.TBCaract02.Controls.Add(Me.LB32)
        Me.TBCaract02.Controls.Add(Me.Car39)
        Me.TBCaract02.Controls.Add(Me.Car33)
        Me.TBCaract02.Controls.Add(Me.LB33)
        Me.TBCaract02.Controls.Add(Me.LB39)
        Me.TBCaract02.Controls.Add(Me.Car34)
        Me.TBCaract02.Controls.Add(Me.LB34)
        Me.TBCaract02.Controls.Add(Me.Car38)
        Me.TBCaract02.Controls.Add(Me.Car35)
        Me.TBCaract02.Controls.Add(Me.LB35)
        Me.TBCaract02.Controls.Add(Me.LB38)
        Me.TBCaract02.Controls.Add(Me.LB36)
        Me.TBCaract02.Controls.Add(Me.Car36)
        Me.TBCaract02.Controls.Add(Me.Car37)
        Me.TBCaract02.Controls.Add(Me.LB37)
        Me.TBCaract02.Controls.Add(Me.Car30)
        Me.TBCaract02.Controls.Add(Me.Car21)
        Me.TBCaract02.Controls.Add(Me.Car22)
        Me.TBCaract02.Controls.Add(Me.LB30)
        Me.TBCaract02.Controls.Add(Me.LB21)
        Me.TBCaract02.Controls.Add(Me.LB22)
        Me.TBCaract02.Controls.Add(Me.Car29)
        Me.TBCaract02.Controls.Add(Me.Car23)
        Me.TBCaract02.Controls.Add(Me.LB23)
        Me.TBCaract02.Controls.Add(Me.LB29)
        Me.TBCaract02.Controls.Add(Me.Car24)
        Me.TBCaract02.Controls.Add(Me.LB24)
        Me.TBCaract02.Controls.Add(Me.Car28)
        Me.TBCaract02.Controls.Add(Me.Car25)
        Me.TBCaract02.Controls.Add(Me.LB25)
        Me.TBCaract02.Controls.Add(Me.LB28)
        Me.TBCaract02.Controls.Add(Me.LB26)
        Me.TBCaract02.Controls.Add(Me.Car26)
        Me.TBCaract02.Controls.Add(Me.Car27)
        Me.TBCaract02.Controls.Add(Me.LB27)
        Me.TBCaract02.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract02.Name = "TBCaract02"
        Me.TBCaract02.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCaract02.Size = New System.Drawing.Size(497, 296)
        Me.TBCaract02.TabIndex = 1
        Me.TBCaract02.Text = "Características 21..40"
        Me.TBCaract02.UseVisualStyleBackColor = True
        '
        'Car40
        '
        Me.Car40.Location = New System.Drawing.Point(283, 258)
        Me.Car40.MaxLength = 20
        Me.Car40.Name = "Car40"
        Me.Car40.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car40.Size = New System.Drawing.Size(200, 20)
        Me.Car40.TabIndex = 39
        '
        'Car31
        '
        Me.Car31.Location = New System.Drawing.Point(283, 24)
        Me.Car31.MaxLength = 20
        Me.Car31.Name = "Car31"
        Me.Car31.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car31.Size = New System.Drawing.Size(200, 20)
        Me.Car31.TabIndex = 21
        '
        'Car32
        '
        Me.Car32.Location = New System.Drawing.Point(283, 50)
        Me.Car32.MaxLength = 20
        Me.Car32.Name = "Car32"
        Me.Car32.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car32.Size = New System.Drawing.Size(200, 20)
        Me.Car32.TabIndex = 23
        '
        'LB40
        '
        Me.LB40.Location = New System.Drawing.Point(252, 256)
        Me.LB40.Name = "LB40"
        Me.LB40.Size = New System.Drawing.Size(25, 20)
        Me.LB40.TabIndex = 38
        Me.LB40.Text = "40"
        Me.LB40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB31
        '
        Me.LB31.Location = New System.Drawing.Point(252, 22)
        Me.LB31.Name = "LB31"
        Me.LB31.Size = New System.Drawing.Size(25, 20)
        Me.LB31.TabIndex = 20
        Me.LB31.Text = "31"
        Me.LB31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB32
        '
        Me.LB32.Location = New System.Drawing.Point(252, 48)
        Me.LB32.Name = "LB32"
        Me.LB32.Size = New System.Drawing.Size(25, 20)
        Me.LB32.TabIndex = 22
        Me.LB32.Text = "32"
        Me.LB32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car39
        '
        Me.Car39.Location = New System.Drawing.Point(283, 232)
        Me.Car39.MaxLength = 20
        Me.Car39.Name = "Car39"
        Me.Car39.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car39.Size = New System.Drawing.Size(200, 20)
        Me.Car39.TabIndex = 37
        '
        'Car33
        '
        Me.Car33.Location = New System.Drawing.Point(283, 76)
        Me.Car33.MaxLength = 20
        Me.Car33.Name = "Car33"
        Me.Car33.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car33.Size = New System.Drawing.Size(200, 20)
        Me.Car33.TabIndex = 25
        '
        'LB33
        '
        Me.LB33.Location = New System.Drawing.Point(252, 74)
        Me.LB33.Name = "LB33"
        Me.LB33.Size = New System.Drawing.Size(25, 20)
        Me.LB33.TabIndex = 24
        Me.LB33.Text = "33"
        Me.LB33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB39
        '
        Me.LB39.Location = New System.Drawing.Point(252, 230)
        Me.LB39.Name = "LB39"
        Me.LB39.Size = New System.Drawing.Size(25, 20)
        Me.LB39.TabIndex = 36
        Me.LB39.Text = "39"
        Me.LB39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car34
        '
        Me.Car34.Location = New System.Drawing.Point(283, 102)
        Me.Car34.MaxLength = 20
        Me.Car34.Name = "Car34"
        Me.Car34.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car34.Size = New System.Drawing.Size(200, 20)
        Me.Car34.TabIndex = 27
        '
        'LB34
        '
        Me.LB34.Location = New System.Drawing.Point(252, 100)
        Me.LB34.Name = "LB34"
        Me.LB34.Size = New System.Drawing.Size(25, 20)
        Me.LB34.TabIndex = 26
        Me.LB34.Text = "34"
        Me.LB34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car38
        '
        Me.Car38.Location = New System.Drawing.Point(283, 206)
        Me.Car38.MaxLength = 20
        Me.Car38.Name = "Car38"
        Me.Car38.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car38.Size = New System.Drawing.Size(200, 20)
        Me.Car38.TabIndex = 35
        '
        'Car35
        '
        Me.Car35.Location = New System.Drawing.Point(283, 128)
        Me.Car35.MaxLength = 20
        Me.Car35.Name = "Car35"
        Me.Car35.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car35.Size = New System.Drawing.Size(200, 20)
        Me.Car35.TabIndex = 29
        '
        'LB35
        '
        Me.LB35.Location = New System.Drawing.Point(252, 126)
        Me.LB35.Name = "LB35"
        Me.LB35.Size = New System.Drawing.Size(25, 20)
        Me.LB35.TabIndex = 28
        Me.LB35.Text = "35"
        Me.LB35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB38
        '
        Me.LB38.Location = New System.Drawing.Point(252, 204)
        Me.LB38.Name = "LB38"
        Me.LB38.Size = New System.Drawing.Size(25, 20)
        Me.LB38.TabIndex = 34
        Me.LB38.Text = "38"
        Me.LB38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB36
        '
        Me.LB36.Location = New System.Drawing.Point(252, 152)
        Me.LB36.Name = "LB36"
        Me.LB36.Size = New System.Drawing.Size(25, 20)
        Me.LB36.TabIndex = 30
        Me.LB36.Text = "36"
        Me.LB36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car36
        '
        Me.Car36.Location = New System.Drawing.Point(283, 154)
        Me.Car36.MaxLength = 20
        Me.Car36.Name = "Car36"
        Me.Car36.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car36.Size = New System.Drawing.Size(200, 20)
        Me.Car36.TabIndex = 31
        '
        'Car37
        '
        Me.Car37.Location = New System.Drawing.Point(283, 180)
        Me.Car37.MaxLength = 20
        Me.Car37.Name = "Car37"
        Me.Car37.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car37.Size = New System.Drawing.Size(200, 20)
        Me.Car37.TabIndex = 33
        '
        'LB37
        '
        Me.LB37.Location = New System.Drawing.Point(252, 178)
        Me.LB37.Name = "LB37"
        Me.LB37.Size = New System.Drawing.Size(25, 20)
        Me.LB37.TabIndex = 32
        Me.LB37.Text = "37"
        Me.LB37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car30
        '
        Me.Car30.Location = New System.Drawing.Point(41, 258)
        Me.Car30.MaxLength = 20
        Me.Car30.Name = "Car30"
        Me.Car30.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car30.Size = New System.Drawing.Size(200, 20)
        Me.Car30.TabIndex = 19
        '
        'Car21
        '
        Me.Car21.Location = New System.Drawing.Point(41, 24)
        Me.Car21.MaxLength = 20
        Me.Car21.Name = "Car21"
        Me.Car21.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car21.Size = New System.Drawing.Size(200, 20)
        Me.Car21.TabIndex = 1
        '
        'Car22
        '
        Me.Car22.Location = New System.Drawing.Point(41, 50)
        Me.Car22.MaxLength = 20
        Me.Car22.Name = "Car22"
        Me.Car22.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car22.Size = New System.Drawing.Size(200, 20)
        Me.Car22.TabIndex = 3
        '
        'LB30
        '
        Me.LB30.Location = New System.Drawing.Point(10, 256)
        Me.LB30.Name = "LB30"
        Me.LB30.Size = New System.Drawing.Size(25, 20)
        Me.LB30.TabIndex = 18
        Me.LB30.Text = "30"
        Me.LB30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB21
        '
        Me.LB21.Location = New System.Drawing.Point(10, 22)
        Me.LB21.Name = "LB21"
        Me.LB21.Size = New System.Drawing.Size(25, 20)
        Me.LB21.TabIndex = 0
        Me.LB21.Text = "21"
        Me.LB21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB22
        '
        Me.LB22.Location = New System.Drawing.Point(10, 48)
        Me.LB22.Name = "LB22"
        Me.LB22.Size = New System.Drawing.Size(25, 20)
        Me.LB22.TabIndex = 2
        Me.LB22.Text = "22"
        Me.LB22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car29
        '
        Me.Car29.Location = New System.Drawing.Point(41, 232)
        Me.Car29.MaxLength = 20
        Me.Car29.Name = "Car29"
        Me.Car29.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car29.Size = New System.Drawing.Size(200, 20)
        Me.Car29.TabIndex = 17
        '
        'Car23
        '
        Me.Car23.Location = New System.Drawing.Point(41, 76)
        Me.Car23.MaxLength = 20
        Me.Car23.Name = "Car23"
        Me.Car23.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car23.Size = New System.Drawing.Size(200, 20)
        Me.Car23.TabIndex = 5
        '
        'LB23
        '
        Me.LB23.Location = New System.Drawing.Point(10, 74)
        Me.LB23.Name = "LB23"
        Me.LB23.Size = New System.Drawing.Size(25, 20)
        Me.LB23.TabIndex = 4
        Me.LB23.Text = "23"
        Me.LB23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB29
        '
        Me.LB29.Location = New System.Drawing.Point(10, 230)
        Me.LB29.Name = "LB29"
        Me.LB29.Size = New System.Drawing.Size(25, 20)
        Me.LB29.TabIndex = 16
        Me.LB29.Text = "29"
        Me.LB29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car24
        '
        Me.Car24.Location = New System.Drawing.Point(41, 102)
        Me.Car24.MaxLength = 20
        Me.Car24.Name = "Car24"
        Me.Car24.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car24.Size = New System.Drawing.Size(200, 20)
        Me.Car24.TabIndex = 7
        '
        'LB24
        '
        Me.LB24.Location = New System.Drawing.Point(10, 100)
        Me.LB24.Name = "LB24"
        Me.LB24.Size = New System.Drawing.Size(25, 20)
        Me.LB24.TabIndex = 6
        Me.LB24.Text = "24"
        Me.LB24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car28
        '
        Me.Car28.Location = New System.Drawing.Point(41, 206)
        Me.Car28.MaxLength = 20
        Me.Car28.Name = "Car28"
        Me.Car28.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car28.Size = New System.Drawing.Size(200, 20)
        Me.Car28.TabIndex = 15
        '
        'Car25
        '
        Me.Car25.Location = New System.Drawing.Point(41, 128)
        Me.Car25.MaxLength = 20
        Me.Car25.Name = "Car25"
        Me.Car25.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car25.Size = New System.Drawing.Size(200, 20)
        Me.Car25.TabIndex = 9
        '
        'LB25
        '
        Me.LB25.Location = New System.Drawing.Point(10, 126)
        Me.LB25.Name = "LB25"
        Me.LB25.Size = New System.Drawing.Size(25, 20)
        Me.LB25.TabIndex = 8
        Me.LB25.Text = "25"
        Me.LB25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB28
        '
        Me.LB28.Location = New System.Drawing.Point(10, 204)
        Me.LB28.Name = "LB28"
        Me.LB28.Size = New System.Drawing.Size(25, 20)
        Me.LB28.TabIndex = 14
        Me.LB28.Text = "28"
        Me.LB28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB26
        '
        Me.LB26.Location = New System.Drawing.Point(10, 152)
        Me.LB26.Name = "LB26"
        Me.LB26.Size = New System.Drawing.Size(25, 20)
        Me.LB26.TabIndex = 10
        Me.LB26.Text = "26"
        Me.LB26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car26
        '
        Me.Car26.Location = New System.Drawing.Point(41, 154)
        Me.Car26.MaxLength = 20
        Me.Car26.Name = "Car26"
        Me.Car26.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car26.Size = New System.Drawing.Size(200, 20)
        Me.Car26.TabIndex = 11
        '
        'Car27
        '
        Me.Car27.Location = New System.Drawing.Point(41, 180)
        Me.Car27.MaxLength = 20
        Me.Car27.Name = "Car27"
        Me.Car27.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car27.Size = New System.Drawing.Size(200, 20)
        Me.Car27.TabIndex = 13
        '
        'LB27
        '
        Me.LB27.Location = New System.Drawing.Point(10, 178)
        Me.LB27.Name = "LB27"
        Me.LB27.Size = New System.Drawing.Size(25, 20)
        Me.LB27.TabIndex = 12
        Me.LB27.Text = "27"
        Me.LB27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBOrgaos
        '
        Me.TBOrgaos.Controls.Add(Me.ExcluirOrgao)
        Me.TBOrgaos.Controls.Add(Me.AbrirOrgao)
        Me.TBOrgaos.Controls.Add(Me.IncluirOrgao)
        Me.TBOrgaos.Controls.Add(Me.LVOrgaos)
        Me.TBOrgaos.Location = New System.Drawing.Point(4, 22)
        Me.TBOrgaos.Name = "TBOrgaos"
        Me.TBOrgaos.Size = New System.Drawing.Size(497, 296)
        Me.TBOrgaos.TabIndex = 2
        Me.TBOrgaos.Text = "Órgãos"
        Me.TBOrgaos.UseVisualStyleBackColor = True
        '
        'ExcluirOrgao
        '
        Me.ExcluirOrgao.Image = CType(resources.GetObject("ExcluirOrgao.Image"), System.Drawing.Image)
        Me.ExcluirOrgao.Location = New System.Drawing.Point(76, 260)
        Me.ExcluirOrgao.Name = "ExcluirOrgao"
        Me.ExcluirOrgao.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOrgao.TabIndex = 3
        Me.ExcluirOrgao.UseVisualStyleBackColor = True
        '
        'AbrirOrgao
        '
        Me.AbrirOrgao.Image = CType(resources.GetObject("AbrirOrgao.Image"), System.Drawing.Image)
        Me.AbrirOrgao.Location = New System.Drawing.Point(43, 260)
        Me.AbrirOrgao.Name = "AbrirOrgao"
        Me.AbrirOrgao.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOrgao.TabIndex = 2
        Me.AbrirOrgao.UseVisualStyleBackColor = True
        '
        'IncluirOrgao
        '
        Me.IncluirOrgao.Image = CType(resources.GetObject("IncluirOrgao.Image"), System.Drawing.Image)
        Me.IncluirOrgao.Location = New System.Drawing.Point(10, 260)
        Me.IncluirOrgao.Name = "IncluirOrgao"
        Me.IncluirOrgao.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOrgao.TabIndex = 1
        Me.IncluirOrgao.UseVisualStyleBackColor = True
        '
        'LVOrgaos
        '
        Me.LVOrgaos.ContextMenuStrip = Me.CMListagem
        Me.LVOrgaos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOrgaos.FullRowSelect = True
        Me.LVOrgaos.HideSelection = False
        Me.LVOrgaos.Location = New System.Drawing.Point(10, 24)
        Me.LVOrgaos.MultiSelect = False
        Me.LVOrgaos.Name = "LVOrgaos"
        Me.LVOrgaos.Size = New System.Drawing.Size(473, 228)
        Me.LVOrgaos.TabIndex = 0
        Me.LVOrgaos.UseCompatibleStateImageBehavior = False
        Me.LVOrgaos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(134, 70)
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(133, 22)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(133, 22)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Excluir.Size = New System.Drawing.Size(133, 22)
        Me.Excluir.Text = "Excluir"
        '
        'TBSintomas
        '
        Me.TBSintomas.Controls.Add(Me.ExcluirSintoma)
        Me.TBSintomas.Controls.Add(Me.IncluirSintoma)
        Me.TBSintomas.Controls.Add(Me.LVSintomas)
        Me.TBSintomas.Location = New System.Drawing.Point(4, 22)
        Me.TBSintomas.Name = "TBSintomas"
        Me.TBSintomas.Size = New System.Drawing.Size(497, 296)
        Me.TBSintomas.TabIndex = 3
        Me.TBSintomas.Text = "Sintomas"
        Me.TBSintomas.UseVisualStyleBackColor = True
        '
        'ExcluirSintoma
        '
        Me.ExcluirSintoma.Image = CType(resources.GetObject("ExcluirSintoma.Image"), System.Drawing.Image)
        Me.ExcluirSintoma.Location = New System.Drawing.Point(43, 260)
        Me.ExcluirSintoma.Name = "ExcluirSintoma"
        Me.ExcluirSintoma.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirSintoma.TabIndex = 2
        Me.ExcluirSintoma.UseVisualStyleBackColor = True
        '
        'IncluirSintoma
        '
        Me.IncluirSintoma.Image = CType(resources.GetObject("IncluirSintoma.Image"), System.Drawing.Image)
        Me.IncluirSintoma.Location = New System.Drawing.Point(10, 260)
        Me.IncluirSintoma.Name = "IncluirSintoma"
        Me.IncluirSintoma.Size = New System.Drawing.Size(27, 23)
        Me.IncluirSintoma.TabIndex = 1
        Me.IncluirSintoma.UseVisualStyleBackColor = True
        '
        'LVSintomas
        '
        Me.LVSintomas.ContextMenuStrip = Me.CMListagem
        Me.LVSintomas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVSintomas.FullRowSelect = True
        Me.LVSintomas.HideSelection = False
        Me.LVSintomas.Location = New System.Drawing.Point(10, 24)
        Me.LVSintomas.MultiSelect = False
        Me.LVSintomas.Name = "LVSintomas"
        Me.LVSintomas.Size = New System.Drawing.Size(473, 228)
        Me.LVSintomas.TabIndex = 0
        Me.LVSintomas.UseCompatibleStateImageBehavior = False
        Me.LVSintomas.View = System.Windows.Forms.View.Details
        '
        'TBCausas
        '
        Me.TBCausas.Controls.Add(Me.ExcluirCausa)
        Me.TBCausas.Controls.Add(Me.IncluirCausa)
        Me.TBCausas.Controls.Add(Me.LVCausas)
        Me.TBCausas.Location = New System.Drawing.Point(4, 22)
        Me.TBCausas.Name = "TBCausas"
        Me.TBCausas.Size = New System.Drawing.Size(497, 296)
        Me.TBCausas.TabIndex = 4
        Me.TBCausas.Text = "Causas"
        Me.TBCausas.UseVisualStyleBackColor = True
        '
        'ExcluirCausa
        '
        Me.ExcluirCausa.Image = CType(resources.GetObject("ExcluirCausa.Image"), System.Drawing.Image)
        Me.ExcluirCausa.Location = New System.Drawing.Point(43, 260)
        Me.ExcluirCausa.Name = "ExcluirCausa"
        Me.ExcluirCausa.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirCausa.TabIndex = 2
        Me.ExcluirCausa.UseVisualStyleBackColor = True
        '
        'IncluirCausa
        '
        Me.IncluirCausa.Image = CType(resources.GetObject("IncluirCausa.Image"), System.Drawing.Image)
        Me.IncluirCausa.Location = New System.Drawing.Point(10, 260)
        Me.IncluirCausa.Name = "IncluirCausa"
        Me.IncluirCausa.Size = New System.Drawing.Size(27, 23)
        Me.IncluirCausa.TabIndex = 1
        Me.IncluirCausa.UseVisualStyleBackColor = True
        '
        'LVCausas
        '
        Me.LVCausas.ContextMenuStrip = Me.CMListagem
        Me.LVCausas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVCausas.FullRowSelect = True
        Me.LVCausas.HideSelection = False
        Me.LVCausas.Location = New System.Drawing.Point(10, 24)
        Me.LVCausas.MultiSelect = False
        Me.LVCausas.Name = "LVCausas"
        Me.LVCausas.Size = New System.Drawing.Size(473, 228)
        Me.LVCausas.TabIndex = 0
        Me.LVCausas.UseCompatibleStateImageBehavior = False
        Me.LVCausas.View = System.Windows.Forms.View.Details
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(359, 394)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 11
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(278, 394)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 10
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(440, 394)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 12
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 394)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 7
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 394)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 9
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 394)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 6
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 394)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 8
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 394)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 5
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegTipoObjecto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(528, 428)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Descricao)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.LBDescricao)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.LBCodigo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Codigo)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegTipoObjecto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tipo Objecto"
        Me.TB1.ResumeLayout(False)
        Me.TBCaract01.ResumeLayout(False)
        Me.TBCaract01.PerformLayout()
        Me.TBCaract02.ResumeLayout(False)
        Me.TBCaract02.PerformLayout()
        Me.TBOrgaos.ResumeLayout(False)
        Me.CMListagem.ResumeLayout(False)
        Me.TBSintomas.ResumeLayout(False)
        Me.TBCausas.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
