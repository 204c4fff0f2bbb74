<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegIniciarContador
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
        Me.GBReiniciar = New System.Windows.Forms.GroupBox()
        Me.LBUNContador = New System.Windows.Forms.Label()
        Me.ContadorTotal = New System.Windows.Forms.Label()
        Me.LBContadorTotal = New System.Windows.Forms.Label()
        Me.Hora = New WindowsControl.TimeControl()
        Me.LBUNContadorNovo = New System.Windows.Forms.Label()
        Me.LBUNContadorAntigo = New System.Windows.Forms.Label()
        Me.ContadorNovo = New System.Windows.Forms.TextBox()
        Me.LBContadorNovo = New System.Windows.Forms.Label()
        Me.ContadorAntigo = New System.Windows.Forms.TextBox()
        Me.LBContadorAntigo = New System.Windows.Forms.Label()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GBReiniciar.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBReiniciar
        '
        Me.GBReiniciar.Controls.Add(Me.LBUNContador)
        Me.GBReiniciar.Controls.Add(Me.ContadorTotal)
        Me.GBReiniciar.Controls.Add(Me.LBContadorTotal)
        Me.GBReiniciar.Controls.Add(Me.Hora)
        Me.GBReiniciar.Controls.Add(Me.LBUNContadorNovo)
        Me.GBReiniciar.Controls.Add(Me.LBUNContadorAntigo)
        Me.GBReiniciar.Controls.Add(Me.ContadorNovo)
        Me.GBReiniciar.Controls.Add(Me.LBContadorNovo)
        Me.GBReiniciar.Controls.Add(Me.ContadorAntigo)
        Me.GBReiniciar.Controls.Add(Me.LBContadorAntigo)
        Me.GBReiniciar.Controls.Add(Me.Data)
        Me.GBReiniciar.Controls.Add(Me.LBData)
        Me.GBReiniciar.Location = New System.Drawing.Point(10, 10)
        Me.GBReiniciar.Name = "GBReiniciar"
        Me.GBReiniciar.Size = New System.Drawing.Size(570, 80)
        Me.GBReiniciar.TabIndex = 0
        Me.GBReiniciar.TabStop = False
        '
        'LBUNContador
        '
        Me.LBUNContador.AutoSize = True
        Me.LBUNContador.Location = New System.Drawing.Point(262, 44)
        Me.LBUNContador.Name = "LBUNContador"
        Me.LBUNContador.Size = New System.Drawing.Size(23, 13)
        Me.LBUNContador.TabIndex = 5
        Me.LBUNContador.Text = "UN"
        '
        'ContadorTotal
        '
        Me.ContadorTotal.BackColor = System.Drawing.Color.White
        Me.ContadorTotal.Location = New System.Drawing.Point(170, 40)
        Me.ContadorTotal.Name = "ContadorTotal"
        Me.ContadorTotal.Size = New System.Drawing.Size(90, 20)
        Me.ContadorTotal.TabIndex = 4
        Me.ContadorTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBContadorTotal
        '
        Me.LBContadorTotal.AutoSize = True
        Me.LBContadorTotal.Location = New System.Drawing.Point(167, 24)
        Me.LBContadorTotal.Name = "LBContadorTotal"
        Me.LBContadorTotal.Size = New System.Drawing.Size(80, 13)
        Me.LBContadorTotal.TabIndex = 3
        Me.LBContadorTotal.Text = "Contador Total:"
        Me.LBContadorTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(106, 40)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 2
        '
        'LBUNContadorNovo
        '
        Me.LBUNContadorNovo.AutoSize = True
        Me.LBUNContadorNovo.Location = New System.Drawing.Point(522, 44)
        Me.LBUNContadorNovo.Name = "LBUNContadorNovo"
        Me.LBUNContadorNovo.Size = New System.Drawing.Size(23, 13)
        Me.LBUNContadorNovo.TabIndex = 11
        Me.LBUNContadorNovo.Text = "UN"
        '
        'LBUNContadorAntigo
        '
        Me.LBUNContadorAntigo.AutoSize = True
        Me.LBUNContadorAntigo.Location = New System.Drawing.Point(392, 44)
        Me.LBUNContadorAntigo.Name = "LBUNContadorAntigo"
        Me.LBUNContadorAntigo.Size = New System.Drawing.Size(23, 13)
        Me.LBUNContadorAntigo.TabIndex = 8
        Me.LBUNContadorAntigo.Text = "UN"
        '
        'ContadorNovo
        '
        Me.ContadorNovo.Location = New System.Drawing.Point(430, 40)
        Me.ContadorNovo.MaxLength = 12
        Me.ContadorNovo.Name = "ContadorNovo"
        Me.ContadorNovo.Size = New System.Drawing.Size(90, 20)
        Me.ContadorNovo.TabIndex = 10
        Me.ContadorNovo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBContadorNovo
        '
        Me.LBContadorNovo.AutoSize = True
        Me.LBContadorNovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBContadorNovo.ForeColor = System.Drawing.Color.Brown
        Me.LBContadorNovo.Location = New System.Drawing.Point(427, 24)
        Me.LBContadorNovo.Name = "LBContadorNovo"
        Me.LBContadorNovo.Size = New System.Drawing.Size(96, 13)
        Me.LBContadorNovo.TabIndex = 9
        Me.LBContadorNovo.Text = "Novo Contador:"
        Me.LBContadorNovo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ContadorAntigo
        '
        Me.ContadorAntigo.Location = New System.Drawing.Point(300, 40)
        Me.ContadorAntigo.MaxLength = 12
        Me.ContadorAntigo.Name = "ContadorAntigo"
        Me.ContadorAntigo.Size = New System.Drawing.Size(90, 20)
        Me.ContadorAntigo.TabIndex = 7
        Me.ContadorAntigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBContadorAntigo
        '
        Me.LBContadorAntigo.AutoSize = True
        Me.LBContadorAntigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBContadorAntigo.ForeColor = System.Drawing.Color.Brown
        Me.LBContadorAntigo.Location = New System.Drawing.Point(297, 24)
        Me.LBContadorAntigo.Name = "LBContadorAntigo"
        Me.LBContadorAntigo.Size = New System.Drawing.Size(102, 13)
        Me.LBContadorAntigo.TabIndex = 6
        Me.LBContadorAntigo.Text = "Contador Antigo:"
        Me.LBContadorAntigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(16, 40)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 1
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(13, 26)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(424, 96)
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
        Me.Cancelar.Location = New System.Drawing.Point(505, 96)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegIniciarContador
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(590, 126)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBReiniciar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegIniciarContador"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reiniciar Contador"
        Me.GBReiniciar.ResumeLayout(False)
        Me.GBReiniciar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBReiniciar As System.Windows.Forms.GroupBox
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents ContadorNovo As System.Windows.Forms.TextBox
    Friend WithEvents LBContadorNovo As System.Windows.Forms.Label
    Friend WithEvents ContadorAntigo As System.Windows.Forms.TextBox
    Friend WithEvents LBContadorAntigo As System.Windows.Forms.Label
    Friend WithEvents LBUNContadorNovo As System.Windows.Forms.Label
    Friend WithEvents LBUNContadorAntigo As System.Windows.Forms.Label
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents LBUNContador As System.Windows.Forms.Label
    Friend WithEvents ContadorTotal As System.Windows.Forms.Label
    Friend WithEvents LBContadorTotal As System.Windows.Forms.Label
End Class
