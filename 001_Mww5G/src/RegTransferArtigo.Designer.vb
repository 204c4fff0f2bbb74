<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegTransferArtigo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegTransferArtigo))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.LBCustoArtigo = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.LBQtdArtigo = New System.Windows.Forms.Label()
        Me.QtdArtigo = New System.Windows.Forms.TextBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBLoteDestino = New System.Windows.Forms.Label()
        Me.LoteDestino = New System.Windows.Forms.Button()
        Me.CodLoteDestino = New System.Windows.Forms.TextBox()
        Me.LBLoteOrigem = New System.Windows.Forms.Label()
        Me.CustoArtigo = New System.Windows.Forms.Label()
        Me.LoteOrigem = New System.Windows.Forms.Button()
        Me.LBTXIVA = New System.Windows.Forms.Label()
        Me.CodLoteOrigem = New System.Windows.Forms.TextBox()
        Me.TXIVA = New System.Windows.Forms.ComboBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.Label()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipLote = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout
        Me.SuspendLayout
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 166)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(477, 166)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = true
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = true
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(424, 96)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 16
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.OK.Location = New System.Drawing.Point(315, 166)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = true
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(427, 112)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotal.TabIndex = 17
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = true
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoArtigo.Location = New System.Drawing.Point(270, 96)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(62, 13)
        Me.LBCustoArtigo.TabIndex = 12
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(396, 166)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = true
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = true
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBQtdArtigo.Location = New System.Drawing.Point(111, 96)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
        Me.LBQtdArtigo.TabIndex = 8
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(114, 112)
        Me.QtdArtigo.MaxLength = 10
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(50, 20)
        Me.QtdArtigo.TabIndex = 9
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBLoteDestino)
        Me.GB1.Controls.Add(Me.LoteDestino)
        Me.GB1.Controls.Add(Me.CodLoteDestino)
        Me.GB1.Controls.Add(Me.LBLoteOrigem)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LoteOrigem)
        Me.GB1.Controls.Add(Me.LBTXIVA)
        Me.GB1.Controls.Add(Me.CodLoteOrigem)
        Me.GB1.Controls.Add(Me.TXIVA)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoTotal)
        Me.GB1.Controls.Add(Me.CustoTotal)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(542, 150)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = false
        '
        'LBLoteDestino
        '
        Me.LBLoteDestino.AutoSize = true
        Me.LBLoteDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBLoteDestino.ForeColor = System.Drawing.Color.Brown
        Me.LBLoteDestino.Location = New System.Drawing.Point(270, 56)
        Me.LBLoteDestino.Name = "LBLoteDestino"
        Me.LBLoteDestino.Size = New System.Drawing.Size(83, 13)
        Me.LBLoteDestino.TabIndex = 5
        Me.LBLoteDestino.Text = "Lote Destino:"
        '
        'LoteDestino
        '
        Me.LoteDestino.Location = New System.Drawing.Point(379, 70)
        Me.LoteDestino.Name = "LoteDestino"
        Me.LoteDestino.Size = New System.Drawing.Size(25, 23)
        Me.LoteDestino.TabIndex = 7
        Me.LoteDestino.Text = "..."
        Me.LoteDestino.UseVisualStyleBackColor = true
        '
        'CodLoteDestino
        '
        Me.CodLoteDestino.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLoteDestino.Location = New System.Drawing.Point(273, 72)
        Me.CodLoteDestino.MaxLength = 20
        Me.CodLoteDestino.Name = "CodLoteDestino"
        Me.CodLoteDestino.Size = New System.Drawing.Size(100, 20)
        Me.CodLoteDestino.TabIndex = 6
        '
        'LBLoteOrigem
        '
        Me.LBLoteOrigem.AutoSize = true
        Me.LBLoteOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBLoteOrigem.ForeColor = System.Drawing.Color.Brown
        Me.LBLoteOrigem.Location = New System.Drawing.Point(111, 56)
        Me.LBLoteOrigem.Name = "LBLoteOrigem"
        Me.LBLoteOrigem.Size = New System.Drawing.Size(79, 13)
        Me.LBLoteOrigem.TabIndex = 2
        Me.LBLoteOrigem.Text = "Lote Origem:"
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(273, 112)
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(80, 20)
        Me.CustoArtigo.TabIndex = 13
        Me.CustoArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LoteOrigem
        '
        Me.LoteOrigem.Location = New System.Drawing.Point(220, 70)
        Me.LoteOrigem.Name = "LoteOrigem"
        Me.LoteOrigem.Size = New System.Drawing.Size(25, 23)
        Me.LoteOrigem.TabIndex = 4
        Me.LoteOrigem.Text = "..."
        Me.LoteOrigem.UseVisualStyleBackColor = true
        '
        'LBTXIVA
        '
        Me.LBTXIVA.AutoSize = true
        Me.LBTXIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBTXIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBTXIVA.Location = New System.Drawing.Point(360, 96)
        Me.LBTXIVA.Name = "LBTXIVA"
        Me.LBTXIVA.Size = New System.Drawing.Size(44, 13)
        Me.LBTXIVA.TabIndex = 14
        Me.LBTXIVA.Text = "IVA %:"
        '
        'CodLoteOrigem
        '
        Me.CodLoteOrigem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLoteOrigem.Location = New System.Drawing.Point(114, 72)
        Me.CodLoteOrigem.MaxLength = 20
        Me.CodLoteOrigem.Name = "CodLoteOrigem"
        Me.CodLoteOrigem.Size = New System.Drawing.Size(100, 20)
        Me.CodLoteOrigem.TabIndex = 3
        '
        'TXIVA
        '
        Me.TXIVA.FormattingEnabled = true
        Me.TXIVA.Location = New System.Drawing.Point(363, 112)
        Me.TXIVA.MaxLength = 6
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 21)
        Me.TXIVA.TabIndex = 15
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = true
        Me.LBUndArtigo.Location = New System.Drawing.Point(182, 96)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 10
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(185, 112)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(70, 20)
        Me.UndArtigo.TabIndex = 11
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(18, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = true
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(114, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(413, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"),System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 166)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = true
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"),System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 166)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = true
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"),System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 166)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = true
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"),System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 166)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = true
        '
        'RegTransferArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(564, 198)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "RegTransferArtigo"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transferência Artigo"
        Me.GB1.ResumeLayout(false)
        Me.GB1.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents Registo As Label
    Friend WithEvents Aplicar As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents LBCustoTotal As Label
    Friend WithEvents MoveFirst As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents OK As Button
    Friend WithEvents CustoTotal As TextBox
    Friend WithEvents LBCustoArtigo As Label
    Friend WithEvents MoveNext As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents LBQtdArtigo As Label
    Friend WithEvents QtdArtigo As TextBox
    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Artigo As Button
    Friend WithEvents CodArtigo As TextBox
    Friend WithEvents LBUndArtigo As Label
    Friend WithEvents UndArtigo As Label
    Friend WithEvents LBTXIVA As Label
    Friend WithEvents TXIVA As ComboBox
    Friend WithEvents CustoArtigo As Label
    Friend WithEvents LBLoteDestino As Label
    Friend WithEvents LoteDestino As Button
    Friend WithEvents CodLoteDestino As TextBox
    Friend WithEvents LBLoteOrigem As Label
    Friend WithEvents LoteOrigem As Button
    Friend WithEvents CodLoteOrigem As TextBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents ToolTipLote As ToolTip
End Class
