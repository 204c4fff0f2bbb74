Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.TBLCaracteristicas01.Controls.Add(Me.LB35, 0, 34)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car34, 2, 33)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar34, 1, 33)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB34, 0, 33)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car33, 2, 32)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar33, 1, 32)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB33, 0, 32)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car32, 2, 31)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar32, 1, 31)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB32, 0, 31)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car31, 2, 30)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar31, 1, 30)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB31, 0, 30)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car30, 2, 29)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar30, 1, 29)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB30, 0, 29)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car29, 2, 28)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar29, 1, 28)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB29, 0, 28)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car28, 2, 27)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar28, 1, 27)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB28, 0, 27)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car27, 2, 26)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar27, 1, 26)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB27, 0, 26)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car26, 2, 25)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar26, 1, 25)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB26, 0, 25)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car25, 2, 24)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar25, 1, 24)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB25, 0, 24)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car24, 2, 23)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar24, 1, 23)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB24, 0, 23)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car23, 2, 22)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar23, 1, 22)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB23, 0, 22)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car22, 2, 21)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar22, 1, 21)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB22, 0, 21)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car21, 2, 20)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar21, 1, 20)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB21, 0, 20)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car20, 2, 19)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar20, 1, 19)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB20, 0, 19)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car19, 2, 18)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar19, 1, 18)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB19, 0, 18)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car18, 2, 17)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar18, 1, 17)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB18, 0, 17)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car17, 2, 16)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar17, 1, 16)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB17, 0, 16)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car16, 2, 15)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar16, 1, 15)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB16, 0, 15)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car15, 2, 14)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar15, 1, 14)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB15, 0, 14)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car14, 2, 13)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar14, 1, 13)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB14, 0, 13)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car13, 2, 12)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar13, 1, 12)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB13, 0, 12)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car12, 2, 11)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar12, 1, 11)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB12, 0, 11)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car11, 2, 10)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar11, 1, 10)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB11, 0, 10)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car10, 2, 9)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar10, 1, 9)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB10, 0, 9)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car09, 2, 8)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar09, 1, 8)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB09, 0, 8)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car08, 2, 7)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar08, 1, 7)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB08, 0, 7)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car07, 2, 6)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar07, 1, 6)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB07, 0, 6)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car06, 2, 5)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar06, 1, 5)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB06, 0, 5)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car05, 2, 4)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar05, 1, 4)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB05, 0, 4)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car04, 2, 3)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar04, 1, 3)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB04, 0, 3)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car03, 2, 2)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar03, 1, 2)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB03, 0, 2)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car02, 2, 1)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar02, 1, 1)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB02, 0, 1)
        Me.TBLCaracteristicas01.Controls.Add(Me.Car01, 2, 0)
        Me.TBLCaracteristicas01.Controls.Add(Me.LBCar01, 1, 0)
        Me.TBLCaracteristicas01.Controls.Add(Me.LB01, 0, 0)
        Me.TBLCaracteristicas01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLCaracteristicas01.Location = New System.Drawing.Point(3, 3)
        Me.TBLCaracteristicas01.Name = "TBLCaracteristicas01"
        Me.TBLCaracteristicas01.RowCount = 40
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCaracteristicas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCaracteristicas01.Size = New System.Drawing.Size(662, 1600)
        Me.TBLCaracteristicas01.TabIndex = 0
        '
        'Car40
        '
        Me.Car40.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car40.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car40.Location = New System.Drawing.Point(335, 1568)
        Me.Car40.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car40.MaxLength = 40
        Me.Car40.Name = "Car40"
        Me.Car40.Size = New System.Drawing.Size(317, 25)
        Me.Car40.TabIndex = 119
        '
        'LBCar40
        '
        Me.LBCar40.BackColor = System.Drawing.Color.White
        Me.LBCar40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar40.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar40.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar40.Location = New System.Drawing.Point(65, 1568)
        Me.LBCar40.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar40.Name = "LBCar40"
        Me.LBCar40.Size = New System.Drawing.Size(245, 24)
        Me.LBCar40.TabIndex = 118
        Me.LBCar40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB40
        '
        Me.LB40.BackColor = System.Drawing.Color.White
        Me.LB40.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB40.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB40.Location = New System.Drawing.Point(3, 1568)
        Me.LB40.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB40.Name = "LB40"
        Me.LB40.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB40.Size = New System.Drawing.Size(44, 24)
        Me.LB40.TabIndex = 117
        Me.LB40.Text = "40"
        Me.LB40.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car39
        '
        Me.Car39.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car39.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car39.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car39.Location = New System.Drawing.Point(335, 1528)
        Me.Car39.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car39.MaxLength = 40
        Me.Car39.Name = "Car39"
        Me.Car39.Size = New System.Drawing.Size(317, 25)
        Me.Car39.TabIndex = 116
        '
        'LBCar39
        '
        Me.LBCar39.BackColor = System.Drawing.Color.White
        Me.LBCar39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar39.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar39.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar39.Location = New System.Drawing.Point(65, 1528)
        Me.LBCar39.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar39.Name = "LBCar39"
        Me.LBCar39.Size = New System.Drawing.Size(245, 24)
        Me.LBCar39.TabIndex = 115
        Me.LBCar39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB39
        '
        Me.LB39.BackColor = System.Drawing.Color.White
        Me.LB39.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB39.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB39.Location = New System.Drawing.Point(3, 1528)
        Me.LB39.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB39.Name = "LB39"
        Me.LB39.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB39.Size = New System.Drawing.Size(44, 24)
        Me.LB39.TabIndex = 114
        Me.LB39.Text = "39"
        Me.LB39.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car38
        '
        Me.Car38.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car38.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car38.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car38.Location = New System.Drawing.Point(335, 1488)
        Me.Car38.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car38.MaxLength = 40
        Me.Car38.Name = "Car38"
        Me.Car38.Size = New System.Drawing.Size(317, 25)
        Me.Car38.TabIndex = 113
        '
        'LBCar38
        '
        Me.LBCar38.BackColor = System.Drawing.Color.White
        Me.LBCar38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar38.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar38.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar38.Location = New System.Drawing.Point(65, 1488)
        Me.LBCar38.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar38.Name = "LBCar38"
        Me.LBCar38.Size = New System.Drawing.Size(245, 24)
        Me.LBCar38.TabIndex = 112
        Me.LBCar38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB38
        '
        Me.LB38.BackColor = System.Drawing.Color.White
        Me.LB38.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB38.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB38.Location = New System.Drawing.Point(3, 1488)
        Me.LB38.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB38.Name = "LB38"
        Me.LB38.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB38.Size = New System.Drawing.Size(44, 24)
        Me.LB38.TabIndex = 111
        Me.LB38.Text = "38"
        Me.LB38.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car37
        '
        Me.Car37.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car37.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car37.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car37.Location = New System.Drawing.Point(335, 1448)
        Me.Car37.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car37.MaxLength = 40
        Me.Car37.Name = "Car37"
        Me.Car37.Size = New System.Drawing.Size(317, 25)
        Me.Car37.TabIndex = 110
        '
        'LBCar37
        '
        Me.LBCar37.BackColor = System.Drawing.Color.White
        Me.LBCar37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar37.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar37.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar37.Location = New System.Drawing.Point(65, 1448)
        Me.LBCar37.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar37.Name = "LBCar37"
        Me.LBCar37.Size = New System.Drawing.Size(245, 24)
        Me.LBCar37.TabIndex = 109
        Me.LBCar37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB37
        '
        Me.LB37.BackColor = System.Drawing.Color.White
        Me.LB37.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB37.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB37.Location = New System.Drawing.Point(3, 1448)
        Me.LB37.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB37.Name = "LB37"
        Me.LB37.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB37.Size = New System.Drawing.Size(44, 24)
        Me.LB37.TabIndex = 108
        Me.LB37.Text = "37"
        Me.LB37.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car36
        '
        Me.Car36.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car36.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car36.Location = New System.Drawing.Point(335, 1408)
        Me.Car36.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car36.MaxLength = 40
        Me.Car36.Name = "Car36"
        Me.Car36.Size = New System.Drawing.Size(317, 25)
        Me.Car36.TabIndex = 107
        '
        'LBCar36
        '
        Me.LBCar36.BackColor = System.Drawing.Color.White
        Me.LBCar36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar36.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar36.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar36.Location = New System.Drawing.Point(65, 1408)
        Me.LBCar36.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar36.Name = "LBCar36"
        Me.LBCar36.Size = New System.Drawing.Size(245, 24)
        Me.LBCar36.TabIndex = 106
        Me.LBCar36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB36
        '
        Me.LB36.BackColor = System.Drawing.Color.White
        Me.LB36.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB36.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB36.Location = New System.Drawing.Point(3, 1408)
        Me.LB36.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB36.Name = "LB36"
        Me.LB36.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB36.Size = New System.Drawing.Size(44, 24)
        Me.LB36.TabIndex = 105
        Me.LB36.Text = "36"
        Me.LB36.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car35
        '
        Me.Car35.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car35.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car35.Location = New System.Drawing.Point(335, 1368)
        Me.Car35.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car35.MaxLength = 40
        Me.Car35.Name = "Car35"
        Me.Car35.Size = New System.Drawing.Size(317, 25)
        Me.Car35.TabIndex = 104
        '
        'LBCar35
        '
        Me.LBCar35.BackColor = System.Drawing.Color.White
        Me.LBCar35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar35.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar35.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar35.Location = New System.Drawing.Point(65, 1368)
        Me.LBCar35.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar35.Name = "LBCar35"
        Me.LBCar35.Size = New System.Drawing.Size(245, 24)
        Me.LBCar35.TabIndex = 103
        Me.LBCar35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB35
        '
        Me.LB35.BackColor = System.Drawing.Color.White
        Me.LB35.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB35.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB35.Location = New System.Drawing.Point(3, 1368)
        Me.LB35.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB35.Name = "LB35"
        Me.LB35.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB35.Size = New System.Drawing.Size(44, 24)
        Me.LB35.TabIndex = 102
        Me.LB35.Text = "35"
        Me.LB35.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car34
        '
        Me.Car34.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car34.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car34.Location = New System.Drawing.Point(335, 1328)
        Me.Car34.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car34.MaxLength = 40
        Me.Car34.Name = "Car34"
        Me.Car34.Size = New System.Drawing.Size(317, 25)
        Me.Car34.TabIndex = 101
        '
        'LBCar34
        '
        Me.LBCar34.BackColor = System.Drawing.Color.White
        Me.LBCar34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar34.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar34.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar34.Location = New System.Drawing.Point(65, 1328)
        Me.LBCar34.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar34.Name = "LBCar34"
        Me.LBCar34.Size = New System.Drawing.Size(245, 24)
        Me.LBCar34.TabIndex = 100
        Me.LBCar34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB34
        '
        Me.LB34.BackColor = System.Drawing.Color.White
        Me.LB34.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB34.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB34.Location = New System.Drawing.Point(3, 1328)
        Me.LB34.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB34.Name = "LB34"
        Me.LB34.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB34.Size = New System.Drawing.Size(44, 24)
        Me.LB34.TabIndex = 99
        Me.LB34.Text = "34"
        Me.LB34.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car33
        '
        Me.Car33.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car33.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car33.Location = New System.Drawing.Point(335, 1288)
        Me.Car33.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car33.MaxLength = 40
        Me.Car33.Name = "Car33"
        Me.Car33.Size = New System.Drawing.Size(317, 25)
        Me.Car33.TabIndex = 98
        '
        'LBCar33
        '
        Me.LBCar33.BackColor = System.Drawing.Color.White
        Me.LBCar33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar33.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar33.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar33.Location = New System.Drawing.Point(65, 1288)
        Me.LBCar33.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar33.Name = "LBCar33"
        Me.LBCar33.Size = New System.Drawing.Size(245, 24)
        Me.LBCar33.TabIndex = 97
        Me.LBCar33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB33
        '
        Me.LB33.BackColor = System.Drawing.Color.White
        Me.LB33.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB33.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB33.Location = New System.Drawing.Point(3, 1288)
        Me.LB33.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB33.Name = "LB33"
        Me.LB33.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB33.Size = New System.Drawing.Size(44, 24)
        Me.LB33.TabIndex = 96
        Me.LB33.Text = "33"
        Me.LB33.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car32
        '
        Me.Car32.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car32.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car32.Location = New System.Drawing.Point(335, 1248)
        Me.Car32.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car32.MaxLength = 40
        Me.Car32.Name = "Car32"
        Me.Car32.Size = New System.Drawing.Size(317, 25)
        Me.Car32.TabIndex = 95
        '
        'LBCar32
        '
        Me.LBCar32.BackColor = System.Drawing.Color.White
        Me.LBCar32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar32.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar32.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar32.Location = New System.Drawing.Point(65, 1248)
        Me.LBCar32.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar32.Name = "LBCar32"
        Me.LBCar32.Size = New System.Drawing.Size(245, 24)
        Me.LBCar32.TabIndex = 94
        Me.LBCar32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB32
        '
        Me.LB32.BackColor = System.Drawing.Color.White
        Me.LB32.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB32.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB32.Location = New System.Drawing.Point(3, 1248)
        Me.LB32.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB32.Name = "LB32"
        Me.LB32.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB32.Size = New System.Drawing.Size(44, 24)
        Me.LB32.TabIndex = 93
        Me.LB32.Text = "32"
        Me.LB32.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car31
        '
        Me.Car31.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car31.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car31.Location = New System.Drawing.Point(335, 1208)
        Me.Car31.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car31.MaxLength = 40
        Me.Car31.Name = "Car31"
        Me.Car31.Size = New System.Drawing.Size(317, 25)
        Me.Car31.TabIndex = 92
        '
        'LBCar31
        '
        Me.LBCar31.BackColor = System.Drawing.Color.White
        Me.LBCar31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar31.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar31.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar31.Location = New System.Drawing.Point(65, 1208)
        Me.LBCar31.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar31.Name = "LBCar31"
        Me.LBCar31.Size = New System.Drawing.Size(245, 24)
        Me.LBCar31.TabIndex = 91
        Me.LBCar31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB31
        '
        Me.LB31.BackColor = System.Drawing.Color.White
        Me.LB31.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB31.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB31.Location = New System.Drawing.Point(3, 1208)
        Me.LB31.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB31.Name = "LB31"
        Me.LB31.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB31.Size = New System.Drawing.Size(44, 24)
        Me.LB31.TabIndex = 90
        Me.LB31.Text = "31"
        Me.LB31.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car30
        '
        Me.Car30.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car30.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car30.Location = New System.Drawing.Point(335, 1168)
        Me.Car30.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car30.MaxLength = 40
        Me.Car30.Name = "Car30"
        Me.Car30.Size = New System.Drawing.Size(317, 25)
        Me.Car30.TabIndex = 89
        '
        'LBCar30
        '
        Me.LBCar30.BackColor = System.Drawing.Color.White
        Me.LBCar30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar30.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar30.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar30.Location = New System.Drawing.Point(65, 1168)
        Me.LBCar30.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar30.Name = "LBCar30"
        Me.LBCar30.Size = New System.Drawing.Size(245, 24)
        Me.LBCar30.TabIndex = 88
        Me.LBCar30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB30
        '
        Me.LB30.BackColor = System.Drawing.Color.White
        Me.LB30.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB30.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB30.Location = New System.Drawing.Point(3, 1168)
        Me.LB30.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB30.Name = "LB30"
        Me.LB30.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB30.Size = New System.Drawing.Size(44, 24)
        Me.LB30.TabIndex = 87
        Me.LB30.Text = "30"
        Me.LB30.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car29
        '
        Me.Car29.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car29.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car29.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car29.Location = New System.Drawing.Point(335, 1128)
        Me.Car29.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car29.MaxLength = 40
        Me.Car29.Name = "Car29"
        Me.Car29.Size = New System.Drawing.Size(317, 25)
        Me.Car29.TabIndex = 86
        '
        'LBCar29
        '
        Me.LBCar29.BackColor = System.Drawing.Color.White
        Me.LBCar29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar29.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar29.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar29.Location = New System.Drawing.Point(65, 1128)
        Me.LBCar29.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar29.Name = "LBCar29"
        Me.LBCar29.Size = New System.Drawing.Size(245, 24)
        Me.LBCar29.TabIndex = 85
        Me.LBCar29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB29
        '
        Me.LB29.BackColor = System.Drawing.Color.White
        Me.LB29.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB29.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB29.Location = New System.Drawing.Point(3, 1128)
        Me.LB29.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB29.Name = "LB29"
        Me.LB29.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB29.Size = New System.Drawing.Size(44, 24)
        Me.LB29.TabIndex = 84
        Me.LB29.Text = "29"
        Me.LB29.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car28
        '
        Me.Car28.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car28.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car28.Location = New System.Drawing.Point(335, 1088)
        Me.Car28.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car28.MaxLength = 40
        Me.Car28.Name = "Car28"
        Me.Car28.Size = New System.Drawing.Size(317, 25)
        Me.Car28.TabIndex = 83
        '
        'LBCar28
        '
        Me.LBCar28.BackColor = System.Drawing.Color.White
        Me.LBCar28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar28.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar28.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar28.Location = New System.Drawing.Point(65, 1088)
        Me.LBCar28.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar28.Name = "LBCar28"
        Me.LBCar28.Size = New System.Drawing.Size(245, 24)
        Me.LBCar28.TabIndex = 82
        Me.LBCar28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB28
        '
        Me.LB28.BackColor = System.Drawing.Color.White
        Me.LB28.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB28.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB28.Location = New System.Drawing.Point(3, 1088)
        Me.LB28.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB28.Name = "LB28"
        Me.LB28.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB28.Size = New System.Drawing.Size(44, 24)
        Me.LB28.TabIndex = 81
        Me.LB28.Text = "28"
        Me.LB28.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car27
        '
        Me.Car27.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car27.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car27.Location = New System.Drawing.Point(335, 1048)
        Me.Car27.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car27.MaxLength = 40
        Me.Car27.Name = "Car27"
        Me.Car27.Size = New System.Drawing.Size(317, 25)
        Me.Car27.TabIndex = 80
        '
        'LBCar27
        '
        Me.LBCar27.BackColor = System.Drawing.Color.White
        Me.LBCar27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar27.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar27.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar27.Location = New System.Drawing.Point(65, 1048)
        Me.LBCar27.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar27.Name = "LBCar27"
        Me.LBCar27.Size = New System.Drawing.Size(245, 24)
        Me.LBCar27.TabIndex = 79
        Me.LBCar27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB27
        '
        Me.LB27.BackColor = System.Drawing.Color.White
        Me.LB27.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB27.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB27.Location = New System.Drawing.Point(3, 1048)
        Me.LB27.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB27.Name = "LB27"
        Me.LB27.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB27.Size = New System.Drawing.Size(44, 24)
        Me.LB27.TabIndex = 78
        Me.LB27.Text = "27"
        Me.LB27.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car26
        '
        Me.Car26.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car26.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car26.Location = New System.Drawing.Point(335, 1008)
        Me.Car26.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car26.MaxLength = 40
        Me.Car26.Name = "Car26"
        Me.Car26.Size = New System.Drawing.Size(317, 25)
        Me.Car26.TabIndex = 77
        '
        'LBCar26
        '
        Me.LBCar26.BackColor = System.Drawing.Color.White
        Me.LBCar26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar26.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar26.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar26.Location = New System.Drawing.Point(65, 1008)
        Me.LBCar26.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar26.Name = "LBCar26"
        Me.LBCar26.Size = New System.Drawing.Size(245, 24)
        Me.LBCar26.TabIndex = 76
        Me.LBCar26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB26
        '
        Me.LB26.BackColor = System.Drawing.Color.White
        Me.LB26.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB26.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB26.Location = New System.Drawing.Point(3, 1008)
        Me.LB26.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB26.Name = "LB26"
        Me.LB26.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB26.Size = New System.Drawing.Size(44, 24)
        Me.LB26.TabIndex = 75
        Me.LB26.Text = "26"
        Me.LB26.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car25
        '
        Me.Car25.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car25.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car25.Location = New System.Drawing.Point(335, 968)
        Me.Car25.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car25.MaxLength = 40
        Me.Car25.Name = "Car25"
        Me.Car25.Size = New System.Drawing.Size(317, 25)
        Me.Car25.TabIndex = 74
        '
        'LBCar25
        '
        Me.LBCar25.BackColor = System.Drawing.Color.White
        Me.LBCar25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar25.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar25.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar25.Location = New System.Drawing.Point(65, 968)
        Me.LBCar25.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar25.Name = "LBCar25"
        Me.LBCar25.Size = New System.Drawing.Size(245, 24)
        Me.LBCar25.TabIndex = 73
        Me.LBCar25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB25
        '
        Me.LB25.BackColor = System.Drawing.Color.White
        Me.LB25.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB25.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB25.Location = New System.Drawing.Point(3, 968)
        Me.LB25.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB25.Name = "LB25"
        Me.LB25.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB25.Size = New System.Drawing.Size(44, 24)
        Me.LB25.TabIndex = 72
        Me.LB25.Text = "25"
        Me.LB25.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car24
        '
        Me.Car24.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car24.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car24.Location = New System.Drawing.Point(335, 928)
        Me.Car24.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car24.MaxLength = 40
        Me.Car24.Name = "Car24"
        Me.Car24.Size = New System.Drawing.Size(317, 25)
        Me.Car24.TabIndex = 71
        '
        'LBCar24
        '
        Me.LBCar24.BackColor = System.Drawing.Color.White
        Me.LBCar24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar24.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar24.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar24.Location = New System.Drawing.Point(65, 928)
        Me.LBCar24.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar24.Name = "LBCar24"
        Me.LBCar24.Size = New System.Drawing.Size(245, 24)
        Me.LBCar24.TabIndex = 70
        Me.LBCar24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB24
        '
        Me.LB24.BackColor = System.Drawing.Color.White
        Me.LB24.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB24.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB24.Location = New System.Drawing.Point(3, 928)
        Me.LB24.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB24.Name = "LB24"
        Me.LB24.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB24.Size = New System.Drawing.Size(44, 24)
        Me.LB24.TabIndex = 69
        Me.LB24.Text = "24"
        Me.LB24.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car23
        '
        Me.Car23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car23.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car23.Location = New System.Drawing.Point(335, 888)
        Me.Car23.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car23.MaxLength = 40
        Me.Car23.Name = "Car23"
        Me.Car23.Size = New System.Drawing.Size(317, 25)
        Me.Car23.TabIndex = 68
        '
        'LBCar23
        '
        Me.LBCar23.BackColor = System.Drawing.Color.White
        Me.LBCar23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar23.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar23.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar23.Location = New System.Drawing.Point(65, 888)
        Me.LBCar23.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar23.Name = "LBCar23"
        Me.LBCar23.Size = New System.Drawing.Size(245, 24)
        Me.LBCar23.TabIndex = 67
        Me.LBCar23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB23
        '
        Me.LB23.BackColor = System.Drawing.Color.White
        Me.LB23.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB23.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB23.Location = New System.Drawing.Point(3, 888)
        Me.LB23.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB23.Name = "LB23"
        Me.LB23.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB23.Size = New System.Drawing.Size(44, 24)
        Me.LB23.TabIndex = 66
        Me.LB23.Text = "23"
        Me.LB23.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car22
        '
        Me.Car22.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car22.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car22.Location = New System.Drawing.Point(335, 848)
        Me.Car22.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car22.MaxLength = 40
        Me.Car22.Name = "Car22"
        Me.Car22.Size = New System.Drawing.Size(317, 25)
        Me.Car22.TabIndex = 65
        '
        'LBCar22
        '
        Me.LBCar22.BackColor = System.Drawing.Color.White
        Me.LBCar22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar22.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar22.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar22.Location = New System.Drawing.Point(65, 848)
        Me.LBCar22.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar22.Name = "LBCar22"
        Me.LBCar22.Size = New System.Drawing.Size(245, 24)
        Me.LBCar22.TabIndex = 64
        Me.LBCar22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB22
        '
        Me.LB22.BackColor = System.Drawing.Color.White
        Me.LB22.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB22.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB22.Location = New System.Drawing.Point(3, 848)
        Me.LB22.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB22.Name = "LB22"
        Me.LB22.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB22.Size = New System.Drawing.Size(44, 24)
        Me.LB22.TabIndex = 63
        Me.LB22.Text = "22"
        Me.LB22.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car21
        '
        Me.Car21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car21.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car21.Location = New System.Drawing.Point(335, 808)
        Me.Car21.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car21.MaxLength = 40
        Me.Car21.Name = "Car21"
        Me.Car21.Size = New System.Drawing.Size(317, 25)
        Me.Car21.TabIndex = 62
        '
        'LBCar21
        '
        Me.LBCar21.BackColor = System.Drawing.Color.White
        Me.LBCar21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar21.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar21.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar21.Location = New System.Drawing.Point(65, 808)
        Me.LBCar21.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar21.Name = "LBCar21"
        Me.LBCar21.Size = New System.Drawing.Size(245, 24)
        Me.LBCar21.TabIndex = 61
        Me.LBCar21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB21
        '
        Me.LB21.BackColor = System.Drawing.Color.White
        Me.LB21.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB21.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB21.Location = New System.Drawing.Point(3, 808)
        Me.LB21.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB21.Name = "LB21"
        Me.LB21.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB21.Size = New System.Drawing.Size(44, 24)
        Me.LB21.TabIndex = 60
        Me.LB21.Text = "21"
        Me.LB21.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car20
        '
        Me.Car20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car20.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car20.Location = New System.Drawing.Point(335, 768)
        Me.Car20.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car20.MaxLength = 40
        Me.Car20.Name = "Car20"
        Me.Car20.Size = New System.Drawing.Size(317, 25)
        Me.Car20.TabIndex = 59
        '
        'LBCar20
        '
        Me.LBCar20.BackColor = System.Drawing.Color.White
        Me.LBCar20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar20.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar20.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar20.Location = New System.Drawing.Point(65, 768)
        Me.LBCar20.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar20.Name = "LBCar20"
        Me.LBCar20.Size = New System.Drawing.Size(245, 24)
        Me.LBCar20.TabIndex = 58
        Me.LBCar20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB20
        '
        Me.LB20.BackColor = System.Drawing.Color.White
        Me.LB20.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB20.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB20.Location = New System.Drawing.Point(3, 768)
        Me.LB20.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB20.Name = "LB20"
        Me.LB20.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB20.Size = New System.Drawing.Size(44, 24)
        Me.LB20.TabIndex = 57
        Me.LB20.Text = "20"
        Me.LB20.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car19
        '
        Me.Car19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car19.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car19.Location = New System.Drawing.Point(335, 728)
        Me.Car19.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car19.MaxLength = 40
        Me.Car19.Name = "Car19"
        Me.Car19.Size = New System.Drawing.Size(317, 25)
        Me.Car19.TabIndex = 56
        '
        'LBCar19
        '
        Me.LBCar19.BackColor = System.Drawing.Color.White
        Me.LBCar19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar19.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar19.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar19.Location = New System.Drawing.Point(65, 728)
        Me.LBCar19.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar19.Name = "LBCar19"
        Me.LBCar19.Size = New System.Drawing.Size(245, 24)
        Me.LBCar19.TabIndex = 55
        Me.LBCar19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB19
        '
        Me.LB19.BackColor = System.Drawing.Color.White
        Me.LB19.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB19.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB19.Location = New System.Drawing.Point(3, 728)
        Me.LB19.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB19.Name = "LB19"
        Me.LB19.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB19.Size = New System.Drawing.Size(44, 24)
        Me.LB19.TabIndex = 54
        Me.LB19.Text = "19"
        Me.LB19.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car18
        '
        Me.Car18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car18.Location = New System.Drawing.Point(335, 688)
        Me.Car18.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car18.MaxLength = 40
        Me.Car18.Name = "Car18"
        Me.Car18.Size = New System.Drawing.Size(317, 25)
        Me.Car18.TabIndex = 53
        '
        'LBCar18
        '
        Me.LBCar18.BackColor = System.Drawing.Color.White
        Me.LBCar18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar18.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar18.Location = New System.Drawing.Point(65, 688)
        Me.LBCar18.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar18.Name = "LBCar18"
        Me.LBCar18.Size = New System.Drawing.Size(245, 24)
        Me.LBCar18.TabIndex = 52
        Me.LBCar18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB18
        '
        Me.LB18.BackColor = System.Drawing.Color.White
        Me.LB18.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB18.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB18.Location = New System.Drawing.Point(3, 688)
        Me.LB18.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB18.Name = "LB18"
        Me.LB18.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB18.Size = New System.Drawing.Size(44, 24)
        Me.LB18.TabIndex = 51
        Me.LB18.Text = "18"
        Me.LB18.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car17
        '
        Me.Car17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car17.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car17.Location = New System.Drawing.Point(335, 648)
    End Sub

End Class
