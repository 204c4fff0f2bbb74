<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegEncArtSubst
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.QtdArtigo = New System.Windows.Forms.Label()
        Me.ArtSubstituto = New System.Windows.Forms.Label()
        Me.Artigo = New System.Windows.Forms.Label()
        Me.LBDesconto = New System.Windows.Forms.Label()
        Me.Desconto = New System.Windows.Forms.TextBox()
        Me.LBCustoSubTotal = New System.Windows.Forms.Label()
        Me.CustoSubTotal = New System.Windows.Forms.TextBox()
        Me.LBTXIVA = New System.Windows.Forms.Label()
        Me.TXIVA = New System.Windows.Forms.ComboBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.LBCustoArtigo = New System.Windows.Forms.Label()
        Me.CustoArtigo = New System.Windows.Forms.TextBox()
        Me.LBQtdArtigo = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.CodArtSubstituto = New System.Windows.Forms.TextBox()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.ArtSubstituto)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.LBDesconto)
        Me.GB1.Controls.Add(Me.Desconto)
        Me.GB1.Controls.Add(Me.LBCustoSubTotal)
        Me.GB1.Controls.Add(Me.CustoSubTotal)
        Me.GB1.Controls.Add(Me.LBTXIVA)
        Me.GB1.Controls.Add(Me.TXIVA)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoTotal)
        Me.GB1.Controls.Add(Me.CustoTotal)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Controls.Add(Me.CodArtSubstituto)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(744, 150)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(108, 112)
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(50, 20)
        Me.QtdArtigo.TabIndex = 5
        Me.QtdArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ArtSubstituto
        '
        Me.ArtSubstituto.BackColor = System.Drawing.SystemColors.Control
        Me.ArtSubstituto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ArtSubstituto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ArtSubstituto.Location = New System.Drawing.Point(12, 72)
        Me.ArtSubstituto.Name = "ArtSubstituto"
        Me.ArtSubstituto.Size = New System.Drawing.Size(90, 20)
        Me.ArtSubstituto.TabIndex = 2
        Me.ArtSubstituto.Text = "Substituto"
        Me.ArtSubstituto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Artigo
        '
        Me.Artigo.BackColor = System.Drawing.SystemColors.Control
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Artigo.Location = New System.Drawing.Point(12, 32)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 20)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDesconto
        '
        Me.LBDesconto.AutoSize = True
        Me.LBDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDesconto.ForeColor = System.Drawing.Color.Brown
        Me.LBDesconto.Location = New System.Drawing.Point(445, 96)
        Me.LBDesconto.Name = "LBDesconto"
        Me.LBDesconto.Size = New System.Drawing.Size(86, 13)
        Me.LBDesconto.TabIndex = 12
        Me.LBDesconto.Text = "Desconto (%):"
        '
        'Desconto
        '
        Me.Desconto.Location = New System.Drawing.Point(448, 112)
        Me.Desconto.MaxLength = 10
        Me.Desconto.Name = "Desconto"
        Me.Desconto.Size = New System.Drawing.Size(90, 20)
        Me.Desconto.TabIndex = 13
        Me.Desconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoSubTotal
        '
        Me.LBCustoSubTotal.AutoSize = True
        Me.LBCustoSubTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoSubTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoSubTotal.Location = New System.Drawing.Point(337, 96)
        Me.LBCustoSubTotal.Name = "LBCustoSubTotal"
        Me.LBCustoSubTotal.Size = New System.Drawing.Size(58, 13)
        Me.LBCustoSubTotal.TabIndex = 10
        Me.LBCustoSubTotal.Text = "Subtotal:"
        '
        'CustoSubTotal
        '
        Me.CustoSubTotal.Location = New System.Drawing.Point(340, 112)
        Me.CustoSubTotal.MaxLength = 15
        Me.CustoSubTotal.Name = "CustoSubTotal"
        Me.CustoSubTotal.Size = New System.Drawing.Size(90, 20)
        Me.CustoSubTotal.TabIndex = 11
        Me.CustoSubTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTXIVA
        '
        Me.LBTXIVA.AutoSize = True
        Me.LBTXIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTXIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBTXIVA.Location = New System.Drawing.Point(553, 96)
        Me.LBTXIVA.Name = "LBTXIVA"
        Me.LBTXIVA.Size = New System.Drawing.Size(44, 13)
        Me.LBTXIVA.TabIndex = 14
        Me.LBTXIVA.Text = "IVA %:"
        '
        'TXIVA
        '
        Me.TXIVA.FormattingEnabled = True
        Me.TXIVA.Location = New System.Drawing.Point(556, 111)
        Me.TXIVA.MaxLength = 6
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 21)
        Me.TXIVA.TabIndex = 15
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(167, 96)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 6
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(170, 112)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(50, 20)
        Me.UndArtigo.TabIndex = 7
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(625, 97)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 16
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(628, 112)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotal.TabIndex = 17
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(235, 96)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBCustoArtigo.TabIndex = 8
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(238, 112)
        Me.CustoArtigo.MaxLength = 15
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(90, 20)
        Me.CustoArtigo.TabIndex = 9
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = True
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBQtdArtigo.Location = New System.Drawing.Point(105, 96)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(42, 13)
        Me.LBQtdArtigo.TabIndex = 4
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'CodArtigo
        '
        Me.CodArtigo.BackColor = System.Drawing.SystemColors.Window
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.ReadOnly = True
        Me.CodArtigo.Size = New System.Drawing.Size(620, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'CodArtSubstituto
        '
        Me.CodArtSubstituto.BackColor = System.Drawing.SystemColors.Window
        Me.CodArtSubstituto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtSubstituto.Location = New System.Drawing.Point(108, 72)
        Me.CodArtSubstituto.MaxLength = 40
        Me.CodArtSubstituto.Name = "CodArtSubstituto"
        Me.CodArtSubstituto.ReadOnly = True
        Me.CodArtSubstituto.Size = New System.Drawing.Size(620, 20)
        Me.CodArtSubstituto.TabIndex = 3
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(679, 166)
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
        Me.OK.Location = New System.Drawing.Point(598, 166)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'RegEncArtSubst
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(764, 199)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEncArtSubst"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Artigo Substituto"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents CodArtSubstituto As System.Windows.Forms.TextBox
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBDesconto As System.Windows.Forms.Label
    Friend WithEvents Desconto As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoSubTotal As System.Windows.Forms.Label
    Friend WithEvents CustoSubTotal As System.Windows.Forms.TextBox
    Friend WithEvents LBTXIVA As System.Windows.Forms.Label
    Friend WithEvents TXIVA As System.Windows.Forms.ComboBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
    Friend WithEvents ArtSubstituto As System.Windows.Forms.Label
    Friend WithEvents Artigo As System.Windows.Forms.Label
    Friend WithEvents QtdArtigo As System.Windows.Forms.Label
End Class
