<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OTAvancado
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.HoraCalendario = New WindowsControl.TimeControl()
        Me.DataAlterada = New System.Windows.Forms.CheckBox()
        Me.LBHora = New System.Windows.Forms.Label()
        Me.HoraRegisto = New System.Windows.Forms.Label()
        Me.HoraProgramada = New System.Windows.Forms.Label()
        Me.RegRegisto = New System.Windows.Forms.TextBox()
        Me.RegProgramado = New System.Windows.Forms.Label()
        Me.LBRegisto = New System.Windows.Forms.Label()
        Me.RegCalendario = New System.Windows.Forms.Label()
        Me.LBData = New System.Windows.Forms.Label()
        Me.DataProgramada = New WindowsControl.DateControl()
        Me.LBDataProgramada = New System.Windows.Forms.Label()
        Me.DataRegisto = New WindowsControl.DateControl()
        Me.LBDataRegisto = New System.Windows.Forms.Label()
        Me.DataCalendario = New WindowsControl.DateControl()
        Me.LBDataCalendario = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.HoraCalendario)
        Me.GB1.Controls.Add(Me.DataAlterada)
        Me.GB1.Controls.Add(Me.LBHora)
        Me.GB1.Controls.Add(Me.HoraRegisto)
        Me.GB1.Controls.Add(Me.HoraProgramada)
        Me.GB1.Controls.Add(Me.RegRegisto)
        Me.GB1.Controls.Add(Me.RegProgramado)
        Me.GB1.Controls.Add(Me.LBRegisto)
        Me.GB1.Controls.Add(Me.RegCalendario)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.DataProgramada)
        Me.GB1.Controls.Add(Me.LBDataProgramada)
        Me.GB1.Controls.Add(Me.DataRegisto)
        Me.GB1.Controls.Add(Me.LBDataRegisto)
        Me.GB1.Controls.Add(Me.DataCalendario)
        Me.GB1.Controls.Add(Me.LBDataCalendario)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(345, 160)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'HoraCalendario
        '
        Me.HoraCalendario.Location = New System.Drawing.Point(190, 32)
        Me.HoraCalendario.Name = "HoraCalendario"
        Me.HoraCalendario.Size = New System.Drawing.Size(36, 20)
        Me.HoraCalendario.TabIndex = 5
        '
        'DataAlterada
        '
        Me.DataAlterada.AutoSize = True
        Me.DataAlterada.Location = New System.Drawing.Point(99, 132)
        Me.DataAlterada.Name = "DataAlterada"
        Me.DataAlterada.Size = New System.Drawing.Size(151, 17)
        Me.DataAlterada.TabIndex = 15
        Me.DataAlterada.Text = "Data Programada Alterada"
        Me.DataAlterada.UseVisualStyleBackColor = True
        '
        'LBHora
        '
        Me.LBHora.AutoSize = True
        Me.LBHora.Location = New System.Drawing.Point(187, 16)
        Me.LBHora.Name = "LBHora"
        Me.LBHora.Size = New System.Drawing.Size(33, 13)
        Me.LBHora.TabIndex = 1
        Me.LBHora.Text = "Hora:"
        '
        'HoraRegisto
        '
        Me.HoraRegisto.Location = New System.Drawing.Point(190, 68)
        Me.HoraRegisto.Name = "HoraRegisto"
        Me.HoraRegisto.Size = New System.Drawing.Size(36, 20)
        Me.HoraRegisto.TabIndex = 9
        Me.HoraRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HoraProgramada
        '
        Me.HoraProgramada.Location = New System.Drawing.Point(190, 104)
        Me.HoraProgramada.Name = "HoraProgramada"
        Me.HoraProgramada.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramada.TabIndex = 13
        Me.HoraProgramada.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RegRegisto
        '
        Me.RegRegisto.Location = New System.Drawing.Point(245, 68)
        Me.RegRegisto.MaxLength = 12
        Me.RegRegisto.Name = "RegRegisto"
        Me.RegRegisto.Size = New System.Drawing.Size(80, 20)
        Me.RegRegisto.TabIndex = 10
        Me.RegRegisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RegProgramado
        '
        Me.RegProgramado.Location = New System.Drawing.Point(245, 104)
        Me.RegProgramado.Name = "RegProgramado"
        Me.RegProgramado.Size = New System.Drawing.Size(80, 20)
        Me.RegProgramado.TabIndex = 14
        Me.RegProgramado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBRegisto
        '
        Me.LBRegisto.AutoSize = True
        Me.LBRegisto.Location = New System.Drawing.Point(242, 16)
        Me.LBRegisto.Name = "LBRegisto"
        Me.LBRegisto.Size = New System.Drawing.Size(46, 13)
        Me.LBRegisto.TabIndex = 2
        Me.LBRegisto.Text = "Registo:"
        '
        'RegCalendario
        '
        Me.RegCalendario.Location = New System.Drawing.Point(245, 32)
        Me.RegCalendario.Name = "RegCalendario"
        Me.RegCalendario.Size = New System.Drawing.Size(80, 20)
        Me.RegCalendario.TabIndex = 6
        Me.RegCalendario.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Location = New System.Drawing.Point(96, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(33, 13)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data:"
        '
        'DataProgramada
        '
        Me.DataProgramada.DateValue = ""
        Me.DataProgramada.Location = New System.Drawing.Point(99, 104)
        Me.DataProgramada.Name = "DataProgramada"
        Me.DataProgramada.ReadOnlyDate = False
        Me.DataProgramada.Size = New System.Drawing.Size(85, 20)
        Me.DataProgramada.TabIndex = 12
        Me.DataProgramada.TabStop = False
        '
        'LBDataProgramada
        '
        Me.LBDataProgramada.AutoSize = True
        Me.LBDataProgramada.Location = New System.Drawing.Point(19, 107)
        Me.LBDataProgramada.Name = "LBDataProgramada"
        Me.LBDataProgramada.Size = New System.Drawing.Size(67, 13)
        Me.LBDataProgramada.TabIndex = 11
        Me.LBDataProgramada.Text = "Programada:"
        '
        'DataRegisto
        '
        Me.DataRegisto.DateValue = ""
        Me.DataRegisto.Location = New System.Drawing.Point(99, 68)
        Me.DataRegisto.Name = "DataRegisto"
        Me.DataRegisto.ReadOnlyDate = False
        Me.DataRegisto.Size = New System.Drawing.Size(85, 20)
        Me.DataRegisto.TabIndex = 8
        Me.DataRegisto.TabStop = False
        '
        'LBDataRegisto
        '
        Me.LBDataRegisto.AutoSize = True
        Me.LBDataRegisto.Location = New System.Drawing.Point(19, 71)
        Me.LBDataRegisto.Name = "LBDataRegisto"
        Me.LBDataRegisto.Size = New System.Drawing.Size(46, 13)
        Me.LBDataRegisto.TabIndex = 7
        Me.LBDataRegisto.Text = "Registo:"
        '
        'DataCalendario
        '
        Me.DataCalendario.DateValue = ""
        Me.DataCalendario.Location = New System.Drawing.Point(99, 32)
        Me.DataCalendario.Name = "DataCalendario"
        Me.DataCalendario.ReadOnlyDate = False
        Me.DataCalendario.Size = New System.Drawing.Size(85, 20)
        Me.DataCalendario.TabIndex = 4
        '
        'LBDataCalendario
        '
        Me.LBDataCalendario.AutoSize = True
        Me.LBDataCalendario.Location = New System.Drawing.Point(19, 35)
        Me.LBDataCalendario.Name = "LBDataCalendario"
        Me.LBDataCalendario.Size = New System.Drawing.Size(60, 13)
        Me.LBDataCalendario.TabIndex = 3
        Me.LBDataCalendario.Text = "Calendário:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(199, 176)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(280, 176)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OTAvancado
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(368, 208)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OTAvancado"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Programação OT"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataCalendario As WindowsControl.DateControl
    Friend WithEvents LBDataCalendario As System.Windows.Forms.Label
    Friend WithEvents DataProgramada As WindowsControl.DateControl
    Friend WithEvents LBDataProgramada As System.Windows.Forms.Label
    Friend WithEvents DataRegisto As WindowsControl.DateControl
    Friend WithEvents LBDataRegisto As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents RegProgramado As System.Windows.Forms.Label
    Friend WithEvents LBRegisto As System.Windows.Forms.Label
    Friend WithEvents RegCalendario As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents RegRegisto As System.Windows.Forms.TextBox
    Friend WithEvents HoraRegisto As System.Windows.Forms.Label
    Friend WithEvents HoraProgramada As System.Windows.Forms.Label
    Friend WithEvents DataAlterada As System.Windows.Forms.CheckBox
    Friend WithEvents LBHora As System.Windows.Forms.Label
    Friend WithEvents HoraCalendario As WindowsControl.TimeControl
End Class
