<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegFMPArtigo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFMPArtigo))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.LBCustoPrevisto = New System.Windows.Forms.Label()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.CustoPrevisto = New System.Windows.Forms.TextBox()
        Me.CustoArtigo = New System.Windows.Forms.TextBox()
        Me.LBCustoArtigo = New System.Windows.Forms.Label()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.LBQtdArtigo = New System.Windows.Forms.Label()
        Me.QtdArtigo = New System.Windows.Forms.TextBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.Label()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Aplicar.Location = New System.Drawing.Point(447, 166)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 166)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'LBCustoPrevisto
        '
        Me.LBCustoPrevisto.AutoSize = True
        Me.LBCustoPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoPrevisto.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoPrevisto.Location = New System.Drawing.Point(384, 56)
        Me.LBCustoPrevisto.Name = "LBCustoPrevisto"
        Me.LBCustoPrevisto.Size = New System.Drawing.Size(93, 13)
        Me.LBCustoPrevisto.TabIndex = 8
        Me.LBCustoPrevisto.Text = "Custo Previsto:"
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 166)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 166)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(285, 166)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'CustoPrevisto
        '
        Me.CustoPrevisto.Location = New System.Drawing.Point(387, 72)
        Me.CustoPrevisto.MaxLength = 10
        Me.CustoPrevisto.Name = "CustoPrevisto"
        Me.CustoPrevisto.Size = New System.Drawing.Size(110, 20)
        Me.CustoPrevisto.TabIndex = 9
        Me.CustoPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(280, 72)
        Me.CustoArtigo.MaxLength = 10
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(80, 20)
        Me.CustoArtigo.TabIndex = 7
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(277, 56)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBCustoArtigo.TabIndex = 6
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 166)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(366, 166)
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
        Me.LBQtdArtigo.Location = New System.Drawing.Point(111, 56)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
        Me.LBQtdArtigo.TabIndex = 2
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(114, 72)
        Me.QtdArtigo.MaxLength = 5
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(50, 20)
        Me.QtdArtigo.TabIndex = 3
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Rubrica)
        Me.GB1.Controls.Add(Me.CodRubrica)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoPrevisto)
        Me.GB1.Controls.Add(Me.CustoPrevisto)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(512, 150)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(18, 105)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 10
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(114, 107)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(383, 20)
        Me.CodRubrica.TabIndex = 11
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(182, 56)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 4
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(185, 72)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(70, 20)
        Me.UndArtigo.TabIndex = 5
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(18, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(114, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(383, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'RegFMPArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(534, 198)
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
        Me.Name = "RegFMPArtigo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Previsão Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents LBCustoPrevisto As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CustoPrevisto As System.Windows.Forms.TextBox
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
    Friend WithEvents QtdArtigo As System.Windows.Forms.TextBox
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.Label
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
End Class
