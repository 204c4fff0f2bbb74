<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegArtigoAplicado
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegArtigoAplicado))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CBMontagem = New System.Windows.Forms.ComboBox()
        Me.Unidade = New System.Windows.Forms.Label()
        Me.LBUnidade = New System.Windows.Forms.Label()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.LBQuantidade = New System.Windows.Forms.Label()
        Me.Quantidade = New System.Windows.Forms.TextBox()
        Me.LBMontagem = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.LBObservacoes = New System.Windows.Forms.Label()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBObservacoes)
        Me.GB1.Controls.Add(Me.Observacoes)
        Me.GB1.Controls.Add(Me.CBMontagem)
        Me.GB1.Controls.Add(Me.Unidade)
        Me.GB1.Controls.Add(Me.LBUnidade)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Controls.Add(Me.LBQuantidade)
        Me.GB1.Controls.Add(Me.Quantidade)
        Me.GB1.Controls.Add(Me.LBMontagem)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(524, 230)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBMontagem
        '
        Me.CBMontagem.FormattingEnabled = True
        Me.CBMontagem.Location = New System.Drawing.Point(108, 192)
        Me.CBMontagem.Name = "CBMontagem"
        Me.CBMontagem.Size = New System.Drawing.Size(220, 21)
        Me.CBMontagem.TabIndex = 7
        '
        'Unidade
        '
        Me.Unidade.Location = New System.Drawing.Point(453, 192)
        Me.Unidade.Name = "Unidade"
        Me.Unidade.Size = New System.Drawing.Size(55, 20)
        Me.Unidade.TabIndex = 11
        Me.Unidade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBUnidade
        '
        Me.LBUnidade.AutoSize = True
        Me.LBUnidade.Location = New System.Drawing.Point(450, 176)
        Me.LBUnidade.Name = "LBUnidade"
        Me.LBUnidade.Size = New System.Drawing.Size(26, 13)
        Me.LBUnidade.TabIndex = 10
        Me.LBUnidade.Text = "UN:"
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.Color.Brown
        Me.Objecto.Location = New System.Drawing.Point(12, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(400, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'LBQuantidade
        '
        Me.LBQuantidade.AutoSize = True
        Me.LBQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuantidade.ForeColor = System.Drawing.Color.Brown
        Me.LBQuantidade.Location = New System.Drawing.Point(345, 176)
        Me.LBQuantidade.Name = "LBQuantidade"
        Me.LBQuantidade.Size = New System.Drawing.Size(76, 13)
        Me.LBQuantidade.TabIndex = 8
        Me.LBQuantidade.Text = "Quantidade:"
        '
        'Quantidade
        '
        Me.Quantidade.Location = New System.Drawing.Point(348, 192)
        Me.Quantidade.MaxLength = 8
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.Size = New System.Drawing.Size(90, 20)
        Me.Quantidade.TabIndex = 9
        Me.Quantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMontagem
        '
        Me.LBMontagem.AutoSize = True
        Me.LBMontagem.Location = New System.Drawing.Point(105, 176)
        Me.LBMontagem.Name = "LBMontagem"
        Me.LBMontagem.Size = New System.Drawing.Size(89, 13)
        Me.LBMontagem.TabIndex = 6
        Me.LBMontagem.Text = "Local Montagem:"
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 72)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(400, 20)
        Me.CodArtigo.TabIndex = 3
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(12, 70)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 2
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(459, 247)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(378, 247)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(297, 247)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 247)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 247)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 247)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 247)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 247)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Location = New System.Drawing.Point(108, 112)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(400, 60)
        Me.Observacoes.TabIndex = 5
        '
        'LBObservacoes
        '
        Me.LBObservacoes.AutoSize = True
        Me.LBObservacoes.Location = New System.Drawing.Point(105, 98)
        Me.LBObservacoes.Name = "LBObservacoes"
        Me.LBObservacoes.Size = New System.Drawing.Size(73, 13)
        Me.LBObservacoes.TabIndex = 4
        Me.LBObservacoes.Text = "Observações:"
        '
        'RegArtigoAplicado
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(546, 278)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegArtigoAplicado"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Artigo Aplicado"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Artigo As Button
    Friend WithEvents LBQuantidade As Label
    Friend WithEvents Quantidade As TextBox
    Friend WithEvents LBMontagem As Label
    Friend WithEvents CodArtigo As TextBox
    Friend WithEvents Aplicar As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents OK As Button
    Friend WithEvents Registo As Label
    Friend WithEvents MoveLast As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents MoveNext As Button
    Friend WithEvents MoveFirst As Button
    Friend WithEvents Objecto As Button
    Friend WithEvents CodObjecto As TextBox
    Friend WithEvents Unidade As Label
    Friend WithEvents LBUnidade As Label
    Friend WithEvents CBMontagem As ComboBox
    Friend WithEvents LBObservacoes As Label
    Friend WithEvents Observacoes As TextBox
End Class
