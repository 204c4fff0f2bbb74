<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegSubFamilia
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
        Me.Descricao = New System.Windows.Forms.TextBox
        Me.LBDescricao = New System.Windows.Forms.Label
        Me.Codigo = New System.Windows.Forms.TextBox
        Me.LBCodigo = New System.Windows.Forms.Label
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.GBCaract = New System.Windows.Forms.GroupBox
        Me.LB05 = New System.Windows.Forms.Label
        Me.Car05 = New System.Windows.Forms.TextBox
        Me.LB04 = New System.Windows.Forms.Label
        Me.Car04 = New System.Windows.Forms.TextBox
        Me.LB03 = New System.Windows.Forms.Label
        Me.Car03 = New System.Windows.Forms.TextBox
        Me.LB02 = New System.Windows.Forms.Label
        Me.Car02 = New System.Windows.Forms.TextBox
        Me.LB01 = New System.Windows.Forms.Label
        Me.Car01 = New System.Windows.Forms.TextBox
        Me.Car10 = New System.Windows.Forms.TextBox
        Me.Car06 = New System.Windows.Forms.TextBox
        Me.Car07 = New System.Windows.Forms.TextBox
        Me.LB10 = New System.Windows.Forms.Label
        Me.LB07 = New System.Windows.Forms.Label
        Me.LB08 = New System.Windows.Forms.Label
        Me.Car09 = New System.Windows.Forms.TextBox
        Me.LB06 = New System.Windows.Forms.Label
        Me.Car08 = New System.Windows.Forms.TextBox
        Me.LB09 = New System.Windows.Forms.Label
        Me.GBCaract.SuspendLayout()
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
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(359, 242)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 6
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(278, 242)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 5
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(440, 242)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 7
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'GBCaract
        '
        Me.GBCaract.Controls.Add(Me.LB05)
        Me.GBCaract.Controls.Add(Me.Car05)
        Me.GBCaract.Controls.Add(Me.LB04)
        Me.GBCaract.Controls.Add(Me.Car04)
        Me.GBCaract.Controls.Add(Me.LB03)
        Me.GBCaract.Controls.Add(Me.Car03)
        Me.GBCaract.Controls.Add(Me.LB02)
        Me.GBCaract.Controls.Add(Me.Car02)
        Me.GBCaract.Controls.Add(Me.LB01)
        Me.GBCaract.Controls.Add(Me.Car01)
        Me.GBCaract.Controls.Add(Me.Car10)
        Me.GBCaract.Controls.Add(Me.Car06)
        Me.GBCaract.Controls.Add(Me.Car07)
        Me.GBCaract.Controls.Add(Me.LB10)
        Me.GBCaract.Controls.Add(Me.LB07)
        Me.GBCaract.Controls.Add(Me.LB08)
        Me.GBCaract.Controls.Add(Me.Car09)
        Me.GBCaract.Controls.Add(Me.LB06)
        Me.GBCaract.Controls.Add(Me.Car08)
        Me.GBCaract.Controls.Add(Me.LB09)
        Me.GBCaract.Location = New System.Drawing.Point(10, 66)
        Me.GBCaract.Name = "GBCaract"
        Me.GBCaract.Size = New System.Drawing.Size(505, 168)
        Me.GBCaract.TabIndex = 4
        Me.GBCaract.TabStop = False
        Me.GBCaract.Text = "Características"
        '
        'LB05
        '
        Me.LB05.Location = New System.Drawing.Point(12, 127)
        Me.LB05.Name = "LB05"
        Me.LB05.Size = New System.Drawing.Size(25, 20)
        Me.LB05.TabIndex = 8
        Me.LB05.Text = "05"
        Me.LB05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car05
        '
        Me.Car05.Location = New System.Drawing.Point(43, 129)
        Me.Car05.MaxLength = 20
        Me.Car05.Name = "Car05"
        Me.Car05.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car05.Size = New System.Drawing.Size(200, 20)
        Me.Car05.TabIndex = 9
        '
        'LB04
        '
        Me.LB04.Location = New System.Drawing.Point(12, 101)
        Me.LB04.Name = "LB04"
        Me.LB04.Size = New System.Drawing.Size(25, 20)
        Me.LB04.TabIndex = 6
        Me.LB04.Text = "04"
        Me.LB04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car04
        '
        Me.Car04.Location = New System.Drawing.Point(43, 103)
        Me.Car04.MaxLength = 20
        Me.Car04.Name = "Car04"
        Me.Car04.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car04.Size = New System.Drawing.Size(200, 20)
        Me.Car04.TabIndex = 7
        '
        'LB03
        '
        Me.LB03.Location = New System.Drawing.Point(12, 75)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(25, 20)
        Me.LB03.TabIndex = 4
        Me.LB03.Text = "03"
        Me.LB03.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car03
        '
        Me.Car03.Location = New System.Drawing.Point(43, 77)
        Me.Car03.MaxLength = 20
        Me.Car03.Name = "Car03"
        Me.Car03.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car03.Size = New System.Drawing.Size(200, 20)
        Me.Car03.TabIndex = 5
        '
        'LB02
        '
        Me.LB02.Location = New System.Drawing.Point(12, 49)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(25, 20)
        Me.LB02.TabIndex = 2
        Me.LB02.Text = "02"
        Me.LB02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car02
        '
        Me.Car02.Location = New System.Drawing.Point(43, 51)
        Me.Car02.MaxLength = 20
        Me.Car02.Name = "Car02"
        Me.Car02.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car02.Size = New System.Drawing.Size(200, 20)
        Me.Car02.TabIndex = 3
        '
        'LB01
        '
        Me.LB01.Location = New System.Drawing.Point(12, 23)
        Me.LB01.Name = "LB01"
        Me.LB01.Size = New System.Drawing.Size(25, 20)
        Me.LB01.TabIndex = 0
        Me.LB01.Text = "01"
        Me.LB01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car01
        '
        Me.Car01.Location = New System.Drawing.Point(43, 25)
        Me.Car01.MaxLength = 20
        Me.Car01.Name = "Car01"
        Me.Car01.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car01.Size = New System.Drawing.Size(200, 20)
        Me.Car01.TabIndex = 1
        '
        'Car10
        '
        Me.Car10.Location = New System.Drawing.Point(285, 129)
        Me.Car10.MaxLength = 20
        Me.Car10.Name = "Car10"
        Me.Car10.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car10.Size = New System.Drawing.Size(200, 20)
        Me.Car10.TabIndex = 19
        '
        'Car06
        '
        Me.Car06.Location = New System.Drawing.Point(285, 25)
        Me.Car06.MaxLength = 20
        Me.Car06.Name = "Car06"
        Me.Car06.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car06.Size = New System.Drawing.Size(200, 20)
        Me.Car06.TabIndex = 11
        '
        'Car07
        '
        Me.Car07.Location = New System.Drawing.Point(285, 51)
        Me.Car07.MaxLength = 20
        Me.Car07.Name = "Car07"
        Me.Car07.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car07.Size = New System.Drawing.Size(200, 20)
        Me.Car07.TabIndex = 13
        '
        'LB10
        '
        Me.LB10.Location = New System.Drawing.Point(254, 127)
        Me.LB10.Name = "LB10"
        Me.LB10.Size = New System.Drawing.Size(25, 20)
        Me.LB10.TabIndex = 18
        Me.LB10.Text = "10"
        Me.LB10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB07
        '
        Me.LB07.Location = New System.Drawing.Point(254, 49)
        Me.LB07.Name = "LB07"
        Me.LB07.Size = New System.Drawing.Size(25, 20)
        Me.LB07.TabIndex = 12
        Me.LB07.Text = "07"
        Me.LB07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB08
        '
        Me.LB08.Location = New System.Drawing.Point(254, 75)
        Me.LB08.Name = "LB08"
        Me.LB08.Size = New System.Drawing.Size(25, 20)
        Me.LB08.TabIndex = 14
        Me.LB08.Text = "08"
        Me.LB08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car09
        '
        Me.Car09.Location = New System.Drawing.Point(285, 103)
        Me.Car09.MaxLength = 20
        Me.Car09.Name = "Car09"
        Me.Car09.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car09.Size = New System.Drawing.Size(200, 20)
        Me.Car09.TabIndex = 17
        '
        'LB06
        '
        Me.LB06.Location = New System.Drawing.Point(254, 23)
        Me.LB06.Name = "LB06"
        Me.LB06.Size = New System.Drawing.Size(25, 20)
        Me.LB06.TabIndex = 10
        Me.LB06.Text = "06"
        Me.LB06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Car08
        '
        Me.Car08.Location = New System.Drawing.Point(285, 77)
        Me.Car08.MaxLength = 20
        Me.Car08.Name = "Car08"
        Me.Car08.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Car08.Size = New System.Drawing.Size(200, 20)
        Me.Car08.TabIndex = 15
        '
        'LB09
        '
        Me.LB09.Location = New System.Drawing.Point(254, 101)
        Me.LB09.Name = "LB09"
        Me.LB09.Size = New System.Drawing.Size(25, 20)
        Me.LB09.TabIndex = 16
        Me.LB09.Text = "09"
        Me.LB09.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RegSubFamilia
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(528, 272)
        Me.Controls.Add(Me.GBCaract)
        Me.Controls.Add(Me.Descricao)
        Me.Controls.Add(Me.LBDescricao)
        Me.Controls.Add(Me.LBCodigo)
        Me.Controls.Add(Me.Codigo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegSubFamilia"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sub-Família"
        Me.GBCaract.ResumeLayout(False)
        Me.GBCaract.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Descricao As System.Windows.Forms.TextBox
    Friend WithEvents LBDescricao As System.Windows.Forms.Label
    Friend WithEvents Codigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCodigo As System.Windows.Forms.Label
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents GBCaract As System.Windows.Forms.GroupBox
    Friend WithEvents LB05 As System.Windows.Forms.Label
    Friend WithEvents Car05 As System.Windows.Forms.TextBox
    Friend WithEvents LB04 As System.Windows.Forms.Label
    Friend WithEvents Car04 As System.Windows.Forms.TextBox
    Friend WithEvents LB03 As System.Windows.Forms.Label
    Friend WithEvents Car03 As System.Windows.Forms.TextBox
    Friend WithEvents LB02 As System.Windows.Forms.Label
    Friend WithEvents Car02 As System.Windows.Forms.TextBox
    Friend WithEvents LB01 As System.Windows.Forms.Label
    Friend WithEvents Car01 As System.Windows.Forms.TextBox
    Friend WithEvents Car10 As System.Windows.Forms.TextBox
    Friend WithEvents Car06 As System.Windows.Forms.TextBox
    Friend WithEvents Car07 As System.Windows.Forms.TextBox
    Friend WithEvents LB10 As System.Windows.Forms.Label
    Friend WithEvents LB07 As System.Windows.Forms.Label
    Friend WithEvents LB08 As System.Windows.Forms.Label
    Friend WithEvents Car09 As System.Windows.Forms.TextBox
    Friend WithEvents LB06 As System.Windows.Forms.Label
    Friend WithEvents Car08 As System.Windows.Forms.TextBox
    Friend WithEvents LB09 As System.Windows.Forms.Label
End Class
