Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEquipamento))
        Me.Car17.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car17.MaxLength = 40
        Me.Car17.Name = "Car17"
        Me.Car17.Size = New System.Drawing.Size(317, 25)
        Me.Car17.TabIndex = 50
        '
        'LBCar17
        '
        Me.LBCar17.BackColor = System.Drawing.Color.White
        Me.LBCar17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar17.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar17.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar17.Location = New System.Drawing.Point(65, 648)
        Me.LBCar17.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar17.Name = "LBCar17"
        Me.LBCar17.Size = New System.Drawing.Size(245, 24)
        Me.LBCar17.TabIndex = 49
        Me.LBCar17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB17
        '
        Me.LB17.BackColor = System.Drawing.Color.White
        Me.LB17.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB17.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB17.Location = New System.Drawing.Point(3, 648)
        Me.LB17.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB17.Name = "LB17"
        Me.LB17.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB17.Size = New System.Drawing.Size(44, 24)
        Me.LB17.TabIndex = 48
        Me.LB17.Text = "17"
        Me.LB17.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car16
        '
        Me.Car16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car16.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car16.Location = New System.Drawing.Point(335, 608)
        Me.Car16.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car16.MaxLength = 40
        Me.Car16.Name = "Car16"
        Me.Car16.Size = New System.Drawing.Size(317, 25)
        Me.Car16.TabIndex = 47
        '
        'LBCar16
        '
        Me.LBCar16.BackColor = System.Drawing.Color.White
        Me.LBCar16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar16.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar16.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar16.Location = New System.Drawing.Point(65, 608)
        Me.LBCar16.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar16.Name = "LBCar16"
        Me.LBCar16.Size = New System.Drawing.Size(245, 24)
        Me.LBCar16.TabIndex = 46
        Me.LBCar16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB16
        '
        Me.LB16.BackColor = System.Drawing.Color.White
        Me.LB16.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB16.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB16.Location = New System.Drawing.Point(3, 608)
        Me.LB16.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB16.Name = "LB16"
        Me.LB16.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB16.Size = New System.Drawing.Size(44, 24)
        Me.LB16.TabIndex = 45
        Me.LB16.Text = "16"
        Me.LB16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car15
        '
        Me.Car15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car15.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car15.Location = New System.Drawing.Point(335, 568)
        Me.Car15.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car15.MaxLength = 40
        Me.Car15.Name = "Car15"
        Me.Car15.Size = New System.Drawing.Size(317, 25)
        Me.Car15.TabIndex = 44
        '
        'LBCar15
        '
        Me.LBCar15.BackColor = System.Drawing.Color.White
        Me.LBCar15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar15.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar15.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar15.Location = New System.Drawing.Point(65, 568)
        Me.LBCar15.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar15.Name = "LBCar15"
        Me.LBCar15.Size = New System.Drawing.Size(245, 24)
        Me.LBCar15.TabIndex = 43
        Me.LBCar15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB15
        '
        Me.LB15.BackColor = System.Drawing.Color.White
        Me.LB15.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB15.Location = New System.Drawing.Point(3, 568)
        Me.LB15.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB15.Name = "LB15"
        Me.LB15.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB15.Size = New System.Drawing.Size(44, 24)
        Me.LB15.TabIndex = 42
        Me.LB15.Text = "15"
        Me.LB15.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car14
        '
        Me.Car14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car14.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car14.Location = New System.Drawing.Point(335, 528)
        Me.Car14.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car14.MaxLength = 40
        Me.Car14.Name = "Car14"
        Me.Car14.Size = New System.Drawing.Size(317, 25)
        Me.Car14.TabIndex = 41
        '
        'LBCar14
        '
        Me.LBCar14.BackColor = System.Drawing.Color.White
        Me.LBCar14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar14.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar14.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar14.Location = New System.Drawing.Point(65, 528)
        Me.LBCar14.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar14.Name = "LBCar14"
        Me.LBCar14.Size = New System.Drawing.Size(245, 24)
        Me.LBCar14.TabIndex = 40
        Me.LBCar14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB14
        '
        Me.LB14.BackColor = System.Drawing.Color.White
        Me.LB14.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB14.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB14.Location = New System.Drawing.Point(3, 528)
        Me.LB14.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB14.Name = "LB14"
        Me.LB14.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB14.Size = New System.Drawing.Size(44, 24)
        Me.LB14.TabIndex = 39
        Me.LB14.Text = "14"
        Me.LB14.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car13
        '
        Me.Car13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car13.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car13.Location = New System.Drawing.Point(335, 488)
        Me.Car13.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car13.MaxLength = 40
        Me.Car13.Name = "Car13"
        Me.Car13.Size = New System.Drawing.Size(317, 25)
        Me.Car13.TabIndex = 38
        '
        'LBCar13
        '
        Me.LBCar13.BackColor = System.Drawing.Color.White
        Me.LBCar13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar13.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar13.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar13.Location = New System.Drawing.Point(65, 488)
        Me.LBCar13.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar13.Name = "LBCar13"
        Me.LBCar13.Size = New System.Drawing.Size(245, 24)
        Me.LBCar13.TabIndex = 37
        Me.LBCar13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB13
        '
        Me.LB13.BackColor = System.Drawing.Color.White
        Me.LB13.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB13.Location = New System.Drawing.Point(3, 488)
        Me.LB13.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB13.Name = "LB13"
        Me.LB13.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB13.Size = New System.Drawing.Size(44, 24)
        Me.LB13.TabIndex = 36
        Me.LB13.Text = "13"
        Me.LB13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car12
        '
        Me.Car12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car12.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car12.Location = New System.Drawing.Point(335, 448)
        Me.Car12.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car12.MaxLength = 40
        Me.Car12.Name = "Car12"
        Me.Car12.Size = New System.Drawing.Size(317, 25)
        Me.Car12.TabIndex = 35
        '
        'LBCar12
        '
        Me.LBCar12.BackColor = System.Drawing.Color.White
        Me.LBCar12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar12.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar12.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar12.Location = New System.Drawing.Point(65, 448)
        Me.LBCar12.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar12.Name = "LBCar12"
        Me.LBCar12.Size = New System.Drawing.Size(245, 24)
        Me.LBCar12.TabIndex = 34
        Me.LBCar12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB12
        '
        Me.LB12.BackColor = System.Drawing.Color.White
        Me.LB12.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB12.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB12.Location = New System.Drawing.Point(3, 448)
        Me.LB12.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB12.Name = "LB12"
        Me.LB12.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB12.Size = New System.Drawing.Size(44, 24)
        Me.LB12.TabIndex = 33
        Me.LB12.Text = "12"
        Me.LB12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car11
        '
        Me.Car11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car11.Location = New System.Drawing.Point(335, 408)
        Me.Car11.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car11.MaxLength = 40
        Me.Car11.Name = "Car11"
        Me.Car11.Size = New System.Drawing.Size(317, 25)
        Me.Car11.TabIndex = 32
        '
        'LBCar11
        '
        Me.LBCar11.BackColor = System.Drawing.Color.White
        Me.LBCar11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar11.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar11.Location = New System.Drawing.Point(65, 408)
        Me.LBCar11.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar11.Name = "LBCar11"
        Me.LBCar11.Size = New System.Drawing.Size(245, 24)
        Me.LBCar11.TabIndex = 31
        Me.LBCar11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB11
        '
        Me.LB11.BackColor = System.Drawing.Color.White
        Me.LB11.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB11.Location = New System.Drawing.Point(3, 408)
        Me.LB11.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB11.Name = "LB11"
        Me.LB11.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB11.Size = New System.Drawing.Size(44, 24)
        Me.LB11.TabIndex = 30
        Me.LB11.Text = "11"
        Me.LB11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car10
        '
        Me.Car10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car10.Location = New System.Drawing.Point(335, 368)
        Me.Car10.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car10.MaxLength = 40
        Me.Car10.Name = "Car10"
        Me.Car10.Size = New System.Drawing.Size(317, 25)
        Me.Car10.TabIndex = 29
        '
        'LBCar10
        '
        Me.LBCar10.BackColor = System.Drawing.Color.White
        Me.LBCar10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar10.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar10.Location = New System.Drawing.Point(65, 368)
        Me.LBCar10.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar10.Name = "LBCar10"
        Me.LBCar10.Size = New System.Drawing.Size(245, 24)
        Me.LBCar10.TabIndex = 28
        Me.LBCar10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB10
        '
        Me.LB10.BackColor = System.Drawing.Color.White
        Me.LB10.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB10.Location = New System.Drawing.Point(3, 368)
        Me.LB10.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB10.Name = "LB10"
        Me.LB10.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB10.Size = New System.Drawing.Size(44, 24)
        Me.LB10.TabIndex = 27
        Me.LB10.Text = "10"
        Me.LB10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car09
        '
        Me.Car09.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car09.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car09.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car09.Location = New System.Drawing.Point(335, 328)
        Me.Car09.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car09.MaxLength = 40
        Me.Car09.Name = "Car09"
        Me.Car09.Size = New System.Drawing.Size(317, 25)
        Me.Car09.TabIndex = 26
        '
        'LBCar09
        '
        Me.LBCar09.BackColor = System.Drawing.Color.White
        Me.LBCar09.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar09.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar09.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar09.Location = New System.Drawing.Point(65, 328)
        Me.LBCar09.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar09.Name = "LBCar09"
        Me.LBCar09.Size = New System.Drawing.Size(245, 24)
        Me.LBCar09.TabIndex = 25
        Me.LBCar09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB09
        '
        Me.LB09.BackColor = System.Drawing.Color.White
        Me.LB09.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB09.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB09.Location = New System.Drawing.Point(3, 328)
        Me.LB09.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB09.Name = "LB09"
        Me.LB09.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB09.Size = New System.Drawing.Size(44, 24)
        Me.LB09.TabIndex = 24
        Me.LB09.Text = "09"
        Me.LB09.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car08
        '
        Me.Car08.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car08.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car08.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car08.Location = New System.Drawing.Point(335, 288)
        Me.Car08.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car08.MaxLength = 40
        Me.Car08.Name = "Car08"
        Me.Car08.Size = New System.Drawing.Size(317, 25)
        Me.Car08.TabIndex = 23
        '
        'LBCar08
        '
        Me.LBCar08.BackColor = System.Drawing.Color.White
        Me.LBCar08.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar08.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar08.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar08.Location = New System.Drawing.Point(65, 288)
        Me.LBCar08.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar08.Name = "LBCar08"
        Me.LBCar08.Size = New System.Drawing.Size(245, 24)
        Me.LBCar08.TabIndex = 22
        Me.LBCar08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB08
        '
        Me.LB08.BackColor = System.Drawing.Color.White
        Me.LB08.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB08.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB08.Location = New System.Drawing.Point(3, 288)
        Me.LB08.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB08.Name = "LB08"
        Me.LB08.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB08.Size = New System.Drawing.Size(44, 24)
        Me.LB08.TabIndex = 21
        Me.LB08.Text = "08"
        Me.LB08.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car07
        '
        Me.Car07.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car07.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car07.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car07.Location = New System.Drawing.Point(335, 248)
        Me.Car07.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car07.MaxLength = 40
        Me.Car07.Name = "Car07"
        Me.Car07.Size = New System.Drawing.Size(317, 25)
        Me.Car07.TabIndex = 20
        '
        'LBCar07
        '
        Me.LBCar07.BackColor = System.Drawing.Color.White
        Me.LBCar07.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar07.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar07.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar07.Location = New System.Drawing.Point(65, 248)
        Me.LBCar07.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar07.Name = "LBCar07"
        Me.LBCar07.Size = New System.Drawing.Size(245, 24)
        Me.LBCar07.TabIndex = 19
        Me.LBCar07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB07
        '
        Me.LB07.BackColor = System.Drawing.Color.White
        Me.LB07.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB07.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB07.Location = New System.Drawing.Point(3, 248)
        Me.LB07.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB07.Name = "LB07"
        Me.LB07.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB07.Size = New System.Drawing.Size(44, 24)
        Me.LB07.TabIndex = 18
        Me.LB07.Text = "07"
        Me.LB07.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car06
        '
        Me.Car06.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car06.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car06.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car06.Location = New System.Drawing.Point(335, 208)
        Me.Car06.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car06.MaxLength = 40
        Me.Car06.Name = "Car06"
        Me.Car06.Size = New System.Drawing.Size(317, 25)
        Me.Car06.TabIndex = 17
        '
        'LBCar06
        '
        Me.LBCar06.BackColor = System.Drawing.Color.White
        Me.LBCar06.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar06.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar06.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar06.Location = New System.Drawing.Point(65, 208)
        Me.LBCar06.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar06.Name = "LBCar06"
        Me.LBCar06.Size = New System.Drawing.Size(245, 24)
        Me.LBCar06.TabIndex = 16
        Me.LBCar06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB06
        '
        Me.LB06.BackColor = System.Drawing.Color.White
        Me.LB06.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB06.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB06.Location = New System.Drawing.Point(3, 208)
        Me.LB06.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB06.Name = "LB06"
        Me.LB06.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB06.Size = New System.Drawing.Size(44, 24)
        Me.LB06.TabIndex = 15
        Me.LB06.Text = "06"
        Me.LB06.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car05
        '
        Me.Car05.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car05.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car05.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car05.Location = New System.Drawing.Point(335, 168)
        Me.Car05.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car05.MaxLength = 40
        Me.Car05.Name = "Car05"
        Me.Car05.Size = New System.Drawing.Size(317, 25)
        Me.Car05.TabIndex = 14
        '
        'LBCar05
        '
        Me.LBCar05.BackColor = System.Drawing.Color.White
        Me.LBCar05.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar05.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar05.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar05.Location = New System.Drawing.Point(65, 168)
        Me.LBCar05.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar05.Name = "LBCar05"
        Me.LBCar05.Size = New System.Drawing.Size(245, 24)
        Me.LBCar05.TabIndex = 13
        Me.LBCar05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB05
        '
        Me.LB05.BackColor = System.Drawing.Color.White
        Me.LB05.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB05.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB05.Location = New System.Drawing.Point(3, 168)
        Me.LB05.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB05.Name = "LB05"
        Me.LB05.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB05.Size = New System.Drawing.Size(44, 24)
        Me.LB05.TabIndex = 12
        Me.LB05.Text = "05"
        Me.LB05.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car04
        '
        Me.Car04.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car04.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car04.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car04.Location = New System.Drawing.Point(335, 128)
        Me.Car04.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car04.MaxLength = 40
        Me.Car04.Name = "Car04"
        Me.Car04.Size = New System.Drawing.Size(317, 25)
        Me.Car04.TabIndex = 11
        '
        'LBCar04
        '
        Me.LBCar04.BackColor = System.Drawing.Color.White
        Me.LBCar04.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar04.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar04.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar04.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LBCar04.Location = New System.Drawing.Point(65, 128)
        Me.LBCar04.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar04.Name = "LBCar04"
        Me.LBCar04.Size = New System.Drawing.Size(245, 24)
        Me.LBCar04.TabIndex = 10
        Me.LBCar04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB04
        '
        Me.LB04.BackColor = System.Drawing.Color.White
        Me.LB04.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB04.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB04.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LB04.Location = New System.Drawing.Point(3, 128)
        Me.LB04.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB04.Name = "LB04"
        Me.LB04.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB04.Size = New System.Drawing.Size(44, 24)
        Me.LB04.TabIndex = 9
        Me.LB04.Text = "04"
        Me.LB04.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car03
        '
        Me.Car03.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car03.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car03.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car03.Location = New System.Drawing.Point(335, 88)
        Me.Car03.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car03.MaxLength = 40
        Me.Car03.Name = "Car03"
        Me.Car03.Size = New System.Drawing.Size(317, 25)
        Me.Car03.TabIndex = 8
        '
        'LBCar03
        '
        Me.LBCar03.BackColor = System.Drawing.Color.White
        Me.LBCar03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar03.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar03.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar03.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LBCar03.Location = New System.Drawing.Point(65, 88)
        Me.LBCar03.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar03.Name = "LBCar03"
        Me.LBCar03.Size = New System.Drawing.Size(245, 24)
        Me.LBCar03.TabIndex = 7
        Me.LBCar03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB03
        '
        Me.LB03.BackColor = System.Drawing.Color.White
        Me.LB03.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB03.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB03.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LB03.Location = New System.Drawing.Point(3, 88)
        Me.LB03.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB03.Name = "LB03"
        Me.LB03.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB03.Size = New System.Drawing.Size(44, 24)
        Me.LB03.TabIndex = 6
        Me.LB03.Text = "03"
        Me.LB03.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car02
        '
        Me.Car02.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car02.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car02.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car02.Location = New System.Drawing.Point(335, 48)
        Me.Car02.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car02.MaxLength = 40
        Me.Car02.Name = "Car02"
        Me.Car02.Size = New System.Drawing.Size(317, 25)
        Me.Car02.TabIndex = 5
        '
        'LBCar02
        '
        Me.LBCar02.BackColor = System.Drawing.Color.White
        Me.LBCar02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar02.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar02.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCar02.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LBCar02.Location = New System.Drawing.Point(65, 48)
        Me.LBCar02.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar02.Name = "LBCar02"
        Me.LBCar02.Size = New System.Drawing.Size(245, 24)
        Me.LBCar02.TabIndex = 4
        Me.LBCar02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB02
        '
        Me.LB02.BackColor = System.Drawing.Color.White
        Me.LB02.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB02.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB02.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LB02.Location = New System.Drawing.Point(3, 48)
        Me.LB02.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB02.Name = "LB02"
        Me.LB02.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB02.Size = New System.Drawing.Size(44, 24)
        Me.LB02.TabIndex = 3
        Me.LB02.Text = "02"
        Me.LB02.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Car01
        '
        Me.Car01.Dock = System.Windows.Forms.DockStyle.Top
        Me.Car01.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Car01.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Car01.Location = New System.Drawing.Point(335, 8)
        Me.Car01.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Car01.MaxLength = 40
        Me.Car01.Name = "Car01"
        Me.Car01.Size = New System.Drawing.Size(317, 25)
        Me.Car01.TabIndex = 2
        '
        'LBCar01
        '
        Me.LBCar01.BackColor = System.Drawing.Color.White
        Me.LBCar01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBCar01.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCar01.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCar01.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LBCar01.Location = New System.Drawing.Point(65, 8)
        Me.LBCar01.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.LBCar01.Name = "LBCar01"
        Me.LBCar01.Size = New System.Drawing.Size(245, 24)
        Me.LBCar01.TabIndex = 1
        Me.LBCar01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB01
        '
        Me.LB01.BackColor = System.Drawing.Color.White
        Me.LB01.Dock = System.Windows.Forms.DockStyle.Top
        Me.LB01.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB01.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LB01.Location = New System.Drawing.Point(3, 8)
        Me.LB01.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.LB01.Name = "LB01"
        Me.LB01.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LB01.Size = New System.Drawing.Size(44, 24)
        Me.LB01.TabIndex = 0
        Me.LB01.Text = "01"
        Me.LB01.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLFigura
        '
        Me.TBLFigura.AutoSize = True
        Me.TBLFigura.BackColor = System.Drawing.Color.White
        Me.TBLFigura.ColumnCount = 1
        Me.TBLFigura.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLFigura.Controls.Add(Me.TBLFiguraImagem, 0, 0)
        Me.TBLFigura.Controls.Add(Me.TBLFiguraFicheiros, 0, 1)
        Me.TBLFigura.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLFigura.Location = New System.Drawing.Point(0, 460)
        Me.TBLFigura.Name = "TBLFigura"
        Me.TBLFigura.RowCount = 2
        Me.TBLFigura.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLFigura.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLFigura.Size = New System.Drawing.Size(668, 560)
        Me.TBLFigura.TabIndex = 1
        '
        'TBLFiguraImagem
        '
        Me.TBLFiguraImagem.AutoSize = True
        Me.TBLFiguraImagem.ColumnCount = 1
        Me.TBLFiguraImagem.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 600.0!))
        Me.TBLFiguraImagem.Controls.Add(Me.Imagem, 0, 0)
        Me.TBLFiguraImagem.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLFiguraImagem.Location = New System.Drawing.Point(3, 3)
        Me.TBLFiguraImagem.Name = "TBLFiguraImagem"
        Me.TBLFiguraImagem.RowCount = 1
        Me.TBLFiguraImagem.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 420.0!))
        Me.TBLFiguraImagem.Size = New System.Drawing.Size(662, 420)
        Me.TBLFiguraImagem.TabIndex = 0
        '
        'Imagem
        '
        Me.Imagem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Imagem.ContextMenuStrip = Me.CMImagem
        Me.Imagem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Imagem.ErrorImage = Nothing
        Me.Imagem.InitialImage = Nothing
        Me.Imagem.Location = New System.Drawing.Point(15, 8)
        Me.Imagem.Margin = New System.Windows.Forms.Padding(15, 8, 10, 8)
        Me.Imagem.Name = "Imagem"
        Me.Imagem.Size = New System.Drawing.Size(637, 404)
        Me.Imagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Imagem.TabIndex = 56
        Me.Imagem.TabStop = False
        '
        'CMImagem
        '
        Me.CMImagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMImagemVer, Me.CMImagemSep1, Me.CMImagemIncluir, Me.CMImagemExcluir})
        Me.CMImagem.Name = "ContextMenuStrip2"
        Me.CMImagem.Size = New System.Drawing.Size(110, 76)
        '
        'CMImagemVer
        '
        Me.CMImagemVer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CMImagemVer.Image = CType(resources.GetObject("CMImagemVer.Image"), System.Drawing.Image)
        Me.CMImagemVer.Name = "CMImagemVer"
        Me.CMImagemVer.Size = New System.Drawing.Size(109, 22)
        Me.CMImagemVer.Text = "Ver"
        '
        'CMImagemSep1
        '
        Me.CMImagemSep1.Name = "CMImagemSep1"
        Me.CMImagemSep1.Size = New System.Drawing.Size(106, 6)
        '
        'CMImagemIncluir
        '
        Me.CMImagemIncluir.Image = CType(resources.GetObject("CMImagemIncluir.Image"), System.Drawing.Image)
        Me.CMImagemIncluir.Name = "CMImagemIncluir"
        Me.CMImagemIncluir.Size = New System.Drawing.Size(109, 22)
        Me.CMImagemIncluir.Text = "Incluir"
        '
        'CMImagemExcluir
        '
        Me.CMImagemExcluir.Image = CType(resources.GetObject("CMImagemExcluir.Image"), System.Drawing.Image)
        Me.CMImagemExcluir.Name = "CMImagemExcluir"
        Me.CMImagemExcluir.Size = New System.Drawing.Size(109, 22)
        Me.CMImagemExcluir.Text = "Excluir"
        '
        'TBLFiguraFicheiros
        '
        Me.TBLFiguraFicheiros.AutoSize = True
        Me.TBLFiguraFicheiros.ColumnCount = 2
        Me.TBLFiguraFicheiros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 620.0!))
        Me.TBLFiguraFicheiros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLFiguraFicheiros.Controls.Add(Me.SelFicheiro, 1, 3)
        Me.TBLFiguraFicheiros.Controls.Add(Me.Ficheiro, 0, 3)
        Me.TBLFiguraFicheiros.Controls.Add(Me.LBTBLFicheiro, 0, 2)
        Me.TBLFiguraFicheiros.Controls.Add(Me.SelFigura, 1, 1)
        Me.TBLFiguraFicheiros.Controls.Add(Me.Figura, 0, 1)
        Me.TBLFiguraFicheiros.Controls.Add(Me.LBTBLFigura, 0, 0)
        Me.TBLFiguraFicheiros.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLFiguraFicheiros.Location = New System.Drawing.Point(3, 429)
        Me.TBLFiguraFicheiros.Name = "TBLFiguraFicheiros"
        Me.TBLFiguraFicheiros.RowCount = 4
        Me.TBLFiguraFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLFiguraFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLFiguraFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLFiguraFicheiros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLFiguraFicheiros.Size = New System.Drawing.Size(662, 128)
        Me.TBLFiguraFicheiros.TabIndex = 3
        '
        'SelFicheiro
        '
        Me.SelFicheiro.Image = CType(resources.GetObject("SelFicheiro.Image"), System.Drawing.Image)
        Me.SelFicheiro.Location = New System.Drawing.Point(623, 96)
        Me.SelFicheiro.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.SelFicheiro.Name = "SelFicheiro"
        Me.SelFicheiro.Size = New System.Drawing.Size(30, 23)
        Me.SelFicheiro.TabIndex = 5
        Me.SelFicheiro.UseVisualStyleBackColor = True
        '
        'Ficheiro
        '
        Me.Ficheiro.BackColor = System.Drawing.Color.White
        Me.Ficheiro.ContextMenuStrip = Me.CMImagem
        Me.Ficheiro.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Ficheiro.Location = New System.Drawing.Point(15, 96)
        Me.Ficheiro.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Ficheiro.MaxLength = 255
        Me.Ficheiro.Name = "Ficheiro"
        Me.Ficheiro.ReadOnly = True
        Me.Ficheiro.Size = New System.Drawing.Size(595, 25)
        Me.Ficheiro.TabIndex = 4
        '
        'LBTBLFicheiro
        '
        Me.LBTBLFicheiro.BackColor = System.Drawing.Color.White
        Me.TBLFiguraFicheiros.SetColumnSpan(Me.LBTBLFicheiro, 2)
        Me.LBTBLFicheiro.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTBLFicheiro.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTBLFicheiro.Location = New System.Drawing.Point(3, 64)
        Me.LBTBLFicheiro.Name = "LBTBLFicheiro"
        Me.LBTBLFicheiro.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBTBLFicheiro.Size = New System.Drawing.Size(656, 24)
        Me.LBTBLFicheiro.TabIndex = 3
        Me.LBTBLFicheiro.Text = "Ficheiro"
        Me.LBTBLFicheiro.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SelFigura
        '
        Me.SelFigura.Image = CType(resources.GetObject("SelFigura.Image"), System.Drawing.Image)
        Me.SelFigura.Location = New System.Drawing.Point(623, 32)
        Me.SelFigura.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.SelFigura.Name = "SelFigura"
        Me.SelFigura.Size = New System.Drawing.Size(30, 23)
        Me.SelFigura.TabIndex = 2
        Me.SelFigura.UseVisualStyleBackColor = True
        '
        'Figura
        '
        Me.Figura.BackColor = System.Drawing.Color.White
        Me.Figura.ContextMenuStrip = Me.CMImagem
        Me.Figura.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Figura.Location = New System.Drawing.Point(15, 32)
        Me.Figura.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.Figura.MaxLength = 255
        Me.Figura.Name = "Figura"
        Me.Figura.ReadOnly = True
        Me.Figura.Size = New System.Drawing.Size(595, 25)
        Me.Figura.TabIndex = 1
        '
        'LBTBLFigura
        '
        Me.LBTBLFigura.BackColor = System.Drawing.Color.White
        Me.TBLFiguraFicheiros.SetColumnSpan(Me.LBTBLFigura, 2)
        Me.LBTBLFigura.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTBLFigura.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTBLFigura.Location = New System.Drawing.Point(3, 0)
        Me.LBTBLFigura.Name = "LBTBLFigura"
        Me.LBTBLFigura.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBTBLFigura.Size = New System.Drawing.Size(656, 24)
        Me.LBTBLFigura.TabIndex = 0
        Me.LBTBLFigura.Text = "Figura"
        Me.LBTBLFigura.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLIdentificacao
        '
        Me.TBLIdentificacao.AutoSize = True
        Me.TBLIdentificacao.BackColor = System.Drawing.Color.White
        Me.TBLIdentificacao.ColumnCount = 1
        Me.TBLIdentificacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLIdentificacao.Controls.Add(Me.TBLIdentificacaoLocalizacao, 0, 0)
        Me.TBLIdentificacao.Controls.Add(Me.TBLIdentificacaoFornecedor, 0, 1)
        Me.TBLIdentificacao.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLIdentificacao.Location = New System.Drawing.Point(0, 0)
        Me.TBLIdentificacao.Name = "TBLIdentificacao"
        Me.TBLIdentificacao.RowCount = 4
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLIdentificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLIdentificacao.Size = New System.Drawing.Size(668, 460)
        Me.TBLIdentificacao.TabIndex = 0
        '
        'TBLIdentificacaoLocalizacao
        '
        Me.TBLIdentificacaoLocalizacao.AutoSize = True
        Me.TBLIdentificacaoLocalizacao.ColumnCount = 4
        Me.TBLIdentificacaoLocalizacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLIdentificacaoLocalizacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TBLIdentificacaoLocalizacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TBLIdentificacaoLocalizacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.LBDataResponsavel, 1, 5)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.CodResponsavel, 1, 4)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.Responsavel, 0, 4)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.CodLocal, 1, 3)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.Local, 0, 3)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.CodCenCusto, 1, 2)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.CenCusto, 0, 2)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.CodSistema, 1, 1)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.Sistema, 0, 1)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.CodPai, 1, 0)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.Pai, 0, 0)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.DataResponsavel, 1, 6)
        Me.TBLIdentificacaoLocalizacao.Controls.Add(Me.HoraResponsavel, 2, 6)
        Me.TBLIdentificacaoLocalizacao.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLIdentificacaoLocalizacao.Location = New System.Drawing.Point(3, 3)
        Me.TBLIdentificacaoLocalizacao.Name = "TBLIdentificacaoLocalizacao"
        Me.TBLIdentificacaoLocalizacao.RowCount = 7
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLIdentificacaoLocalizacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoLocalizacao.Size = New System.Drawing.Size(662, 264)
        Me.TBLIdentificacaoLocalizacao.TabIndex = 0
        '
        'LBDataResponsavel
        '
        Me.LBDataResponsavel.BackColor = System.Drawing.Color.White
        Me.LBDataResponsavel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDataResponsavel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataResponsavel.Location = New System.Drawing.Point(133, 200)
        Me.LBDataResponsavel.Name = "LBDataResponsavel"
        Me.LBDataResponsavel.Padding = New System.Windows.Forms.Padding(4, 0, 0, 2)
        Me.LBDataResponsavel.Size = New System.Drawing.Size(114, 24)
        Me.LBDataResponsavel.TabIndex = 10
        Me.LBDataResponsavel.Text = "Desde"
        Me.LBDataResponsavel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLIdentificacaoLocalizacao.SetColumnSpan(Me.CodResponsavel, 3)
        Me.CodResponsavel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodResponsavel.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodResponsavel.Location = New System.Drawing.Point(140, 168)
        Me.CodResponsavel.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodResponsavel.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(500, 25)
        Me.CodResponsavel.TabIndex = 9
        '
        'Responsavel
        '
        Me.Responsavel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Responsavel.Location = New System.Drawing.Point(3, 166)
        Me.Responsavel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(120, 28)
        Me.Responsavel.TabIndex = 8
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'CodLocal
        '
        Me.CodLocal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLIdentificacaoLocalizacao.SetColumnSpan(Me.CodLocal, 3)
        Me.CodLocal.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodLocal.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodLocal.Location = New System.Drawing.Point(140, 128)
        Me.CodLocal.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodLocal.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodLocal.MaxLength = 20
        Me.CodLocal.Name = "CodLocal"
        Me.CodLocal.Size = New System.Drawing.Size(500, 25)
        Me.CodLocal.TabIndex = 7
        '
        'Local
        '
        Me.Local.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Local.Location = New System.Drawing.Point(3, 126)
        Me.Local.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(120, 28)
        Me.Local.TabIndex = 6
        Me.Local.Text = "Localização"
        Me.Local.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLIdentificacaoLocalizacao.SetColumnSpan(Me.CodCenCusto, 3)
        Me.CodCenCusto.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodCenCusto.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodCenCusto.Location = New System.Drawing.Point(140, 88)
        Me.CodCenCusto.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodCenCusto.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(500, 25)
        Me.CodCenCusto.TabIndex = 5
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.CenCusto.Location = New System.Drawing.Point(3, 86)
        Me.CenCusto.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(120, 28)
        Me.CenCusto.TabIndex = 4
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMEntidadeCenCusto, Me.CMEntidadeCliente})
        Me.CMEntidade.Name = "ContextMenuStrip1"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CMEntidadeCenCusto
        '
        Me.CMEntidadeCenCusto.Image = CType(resources.GetObject("CMEntidadeCenCusto.Image"), System.Drawing.Image)
        Me.CMEntidadeCenCusto.Name = "CMEntidadeCenCusto"
        Me.CMEntidadeCenCusto.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeCenCusto.Text = "Centro Custo"
        '
        'CMEntidadeCliente
        '
        Me.CMEntidadeCliente.Image = CType(resources.GetObject("CMEntidadeCliente.Image"), System.Drawing.Image)
        Me.CMEntidadeCliente.Name = "CMEntidadeCliente"
        Me.CMEntidadeCliente.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeCliente.Text = "Cliente"
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLIdentificacaoLocalizacao.SetColumnSpan(Me.CodSistema, 3)
        Me.CodSistema.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodSistema.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodSistema.Location = New System.Drawing.Point(140, 48)
        Me.CodSistema.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodSistema.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(500, 25)
        Me.CodSistema.TabIndex = 3
        '
        'Sistema
        '
        Me.Sistema.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sistema.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Sistema.Location = New System.Drawing.Point(3, 46)
        Me.Sistema.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(120, 28)
        Me.Sistema.TabIndex = 2
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CodPai
        '
        Me.CodPai.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TBLIdentificacaoLocalizacao.SetColumnSpan(Me.CodPai, 3)
        Me.CodPai.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodPai.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodPai.Location = New System.Drawing.Point(140, 8)
        Me.CodPai.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.CodPai.MaximumSize = New System.Drawing.Size(500, 25)
        Me.CodPai.MaxLength = 30
        Me.CodPai.Name = "CodPai"
        Me.CodPai.Size = New System.Drawing.Size(500, 25)
        Me.CodPai.TabIndex = 1
        '
        'Pai
        '
        Me.Pai.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pai.Location = New System.Drawing.Point(3, 6)
        Me.Pai.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Pai.Name = "Pai"
        Me.Pai.Size = New System.Drawing.Size(120, 28)
        Me.Pai.TabIndex = 0
        Me.Pai.Text = "Pai"
        Me.Pai.UseVisualStyleBackColor = True
        '
        'DataResponsavel
        '
        Me.DataResponsavel.DateValue = ""
        Me.DataResponsavel.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataResponsavel.Location = New System.Drawing.Point(140, 232)
        Me.DataResponsavel.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.DataResponsavel.Name = "DataResponsavel"
        Me.DataResponsavel.ReadOnlyDate = False
        Me.DataResponsavel.Size = New System.Drawing.Size(95, 26)
        Me.DataResponsavel.TabIndex = 11
        '
        'HoraResponsavel
        '
        Me.HoraResponsavel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoraResponsavel.Location = New System.Drawing.Point(260, 232)
        Me.HoraResponsavel.Margin = New System.Windows.Forms.Padding(10, 8, 10, 3)
        Me.HoraResponsavel.Name = "HoraResponsavel"
        Me.HoraResponsavel.Size = New System.Drawing.Size(45, 26)
        Me.HoraResponsavel.TabIndex = 12
        '
        'TBLIdentificacaoFornecedor
        '
        Me.TBLIdentificacaoFornecedor.AutoSize = True
        Me.TBLIdentificacaoFornecedor.ColumnCount = 4
        Me.TBLIdentificacaoFornecedor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLIdentificacaoFornecedor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.TBLIdentificacaoFornecedor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.TBLIdentificacaoFornecedor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.LBFornecedor, 0, 0)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.LBValorActual, 2, 4)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.ValorActual, 3, 4)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.AnosVida, 2, 3)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.ValorCompra, 3, 3)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.RegCompra, 1, 3)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.DataCompra, 0, 3)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.LBDataCompra, 0, 2)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.LBValorCompra, 3, 2)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.LBRegCompra, 1, 2)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.LBAnosVida, 2, 2)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.CodFornecedor, 1, 1)
        Me.TBLIdentificacaoFornecedor.Controls.Add(Me.Fornecedor, 0, 1)
        Me.TBLIdentificacaoFornecedor.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLIdentificacaoFornecedor.Location = New System.Drawing.Point(3, 273)
        Me.TBLIdentificacaoFornecedor.Name = "TBLIdentificacaoFornecedor"
        Me.TBLIdentificacaoFornecedor.RowCount = 5
        Me.TBLIdentificacaoFornecedor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoFornecedor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoFornecedor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLIdentificacaoFornecedor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoFornecedor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLIdentificacaoFornecedor.Size = New System.Drawing.Size(662, 184)
        Me.TBLIdentificacaoFornecedor.TabIndex = 1
        '
        'LBFornecedor
        '
        Me.LBFornecedor.BackColor = System.Drawing.Color.White
        Me.TBLIdentificacaoFornecedor.SetColumnSpan(Me.LBFornecedor, 4)
        Me.LBFornecedor.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFornecedor.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub

End Class
