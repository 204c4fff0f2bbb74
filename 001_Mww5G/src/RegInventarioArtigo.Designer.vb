<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegInventarioArtigo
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegInventarioArtigo))
        Me.Registo = New System.Windows.Forms.Label
        Me.Aplicar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.CustoArtigo = New System.Windows.Forms.TextBox
        Me.LBCustoArtigo = New System.Windows.Forms.Label
        Me.Cancelar = New System.Windows.Forms.Button
        Me.LBQtdArtigo = New System.Windows.Forms.Label
        Me.QtdArtigo = New System.Windows.Forms.TextBox
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.LBLote = New System.Windows.Forms.Label
        Me.Lote = New System.Windows.Forms.Button
        Me.CodLote = New System.Windows.Forms.TextBox
        Me.Hora = New WindowsControl.TimeControl
        Me.LBArtigo = New System.Windows.Forms.Label
        Me.Data = New WindowsControl.DateControl
        Me.LBData = New System.Windows.Forms.Label
        Me.Artigo = New System.Windows.Forms.Label
        Me.LBUndArtigo = New System.Windows.Forms.Label
        Me.UndArtigo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 126)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(557, 126)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(395, 126)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(474, 72)
        Me.CustoArtigo.MaxLength = 15
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(100, 20)
        Me.CustoArtigo.TabIndex = 13
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(471, 56)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBCustoArtigo.TabIndex = 12
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(476, 126)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = True
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBQtdArtigo.Location = New System.Drawing.Point(265, 56)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
        Me.LBQtdArtigo.TabIndex = 8
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(268, 72)
        Me.QtdArtigo.MaxLength = 10
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(70, 20)
        Me.QtdArtigo.TabIndex = 9
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBLote)
        Me.GB1.Controls.Add(Me.Lote)
        Me.GB1.Controls.Add(Me.CodLote)
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.LBArtigo)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(622, 110)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBLote
        '
        Me.LBLote.AutoSize = True
        Me.LBLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLote.ForeColor = System.Drawing.Color.Brown
        Me.LBLote.Location = New System.Drawing.Point(471, 16)
        Me.LBLote.Name = "LBLote"
        Me.LBLote.Size = New System.Drawing.Size(36, 13)
        Me.LBLote.TabIndex = 2
        Me.LBLote.Text = "Lote:"
        '
        'Lote
        '
        Me.Lote.Location = New System.Drawing.Point(580, 30)
        Me.Lote.Name = "Lote"
        Me.Lote.Size = New System.Drawing.Size(25, 23)
        Me.Lote.TabIndex = 4
        Me.Lote.Text = "..."
        Me.Lote.UseVisualStyleBackColor = True
        '
        'CodLote
        '
        Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLote.Location = New System.Drawing.Point(474, 32)
        Me.CodLote.MaxLength = 20
        Me.CodLote.Name = "CodLote"
        Me.CodLote.Size = New System.Drawing.Size(100, 20)
        Me.CodLote.TabIndex = 3
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(204, 72)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 7
        '
        'LBArtigo
        '
        Me.LBArtigo.BackColor = System.Drawing.SystemColors.Control
        Me.LBArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArtigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArtigo.Location = New System.Drawing.Point(18, 32)
        Me.LBArtigo.Name = "LBArtigo"
        Me.LBArtigo.Size = New System.Drawing.Size(90, 20)
        Me.LBArtigo.TabIndex = 0
        Me.LBArtigo.Text = "Artigo"
        Me.LBArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(114, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 6
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(111, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 5
        Me.LBData.Text = "Data e Hora:"
        '
        'Artigo
        '
        Me.Artigo.BackColor = System.Drawing.Color.White
        Me.Artigo.Location = New System.Drawing.Point(114, 32)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(350, 20)
        Me.Artigo.TabIndex = 1
        Me.Artigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(363, 56)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 10
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(366, 72)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(70, 20)
        Me.UndArtigo.TabIndex = 11
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 126)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 126)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 126)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 126)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'RegInventarioArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(644, 158)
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
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegInventarioArtigo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventário Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
    Friend WithEvents QtdArtigo As System.Windows.Forms.TextBox
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.Label
    Friend WithEvents LBArtigo As System.Windows.Forms.Label
    Friend WithEvents Artigo As System.Windows.Forms.Label
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBLote As System.Windows.Forms.Label
    Friend WithEvents Lote As System.Windows.Forms.Button
    Friend WithEvents CodLote As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
