<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegArtSubstituto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegArtSubstituto))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBRelacaoInversa = New System.Windows.Forms.CheckBox
        Me.Restricoes = New System.Windows.Forms.TextBox
        Me.Artigo = New System.Windows.Forms.Button
        Me.CodArtigo = New System.Windows.Forms.TextBox
        Me.LBRestricoes = New System.Windows.Forms.Label
        Me.CodArtSubstituto = New System.Windows.Forms.TextBox
        Me.ArtSubstituto = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CBRelacaoInversa)
        Me.GB1.Controls.Add(Me.Restricoes)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Controls.Add(Me.LBRestricoes)
        Me.GB1.Controls.Add(Me.CodArtSubstituto)
        Me.GB1.Controls.Add(Me.ArtSubstituto)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(524, 244)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBRelacaoInversa
        '
        Me.CBRelacaoInversa.AutoSize = True
        Me.CBRelacaoInversa.Location = New System.Drawing.Point(108, 218)
        Me.CBRelacaoInversa.Name = "CBRelacaoInversa"
        Me.CBRelacaoInversa.Size = New System.Drawing.Size(157, 17)
        Me.CBRelacaoInversa.TabIndex = 6
        Me.CBRelacaoInversa.Text = "Estabelecer relação inversa"
        Me.CBRelacaoInversa.UseVisualStyleBackColor = True
        '
        'Restricoes
        '
        Me.Restricoes.AcceptsReturn = True
        Me.Restricoes.AcceptsTab = True
        Me.Restricoes.Location = New System.Drawing.Point(108, 112)
        Me.Restricoes.Multiline = True
        Me.Restricoes.Name = "Restricoes"
        Me.Restricoes.Size = New System.Drawing.Size(400, 100)
        Me.Restricoes.TabIndex = 5
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(12, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(400, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'LBRestricoes
        '
        Me.LBRestricoes.AutoSize = True
        Me.LBRestricoes.Location = New System.Drawing.Point(105, 96)
        Me.LBRestricoes.Name = "LBRestricoes"
        Me.LBRestricoes.Size = New System.Drawing.Size(60, 13)
        Me.LBRestricoes.TabIndex = 4
        Me.LBRestricoes.Text = "Restrições:"
        '
        'CodArtSubstituto
        '
        Me.CodArtSubstituto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtSubstituto.Location = New System.Drawing.Point(108, 72)
        Me.CodArtSubstituto.MaxLength = 40
        Me.CodArtSubstituto.Name = "CodArtSubstituto"
        Me.CodArtSubstituto.Size = New System.Drawing.Size(400, 20)
        Me.CodArtSubstituto.TabIndex = 3
        '
        'ArtSubstituto
        '
        Me.ArtSubstituto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ArtSubstituto.ForeColor = System.Drawing.Color.Brown
        Me.ArtSubstituto.Location = New System.Drawing.Point(12, 70)
        Me.ArtSubstituto.Name = "ArtSubstituto"
        Me.ArtSubstituto.Size = New System.Drawing.Size(90, 23)
        Me.ArtSubstituto.TabIndex = 2
        Me.ArtSubstituto.Text = "Substituto"
        Me.ArtSubstituto.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(459, 260)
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
        Me.Cancelar.Location = New System.Drawing.Point(378, 260)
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
        Me.OK.Location = New System.Drawing.Point(297, 260)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 260)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 260)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 260)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 260)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 260)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegArtSubstituto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(546, 292)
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
        Me.Name = "RegArtSubstituto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Artigo Substituto"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents ArtSubstituto As System.Windows.Forms.Button
    Friend WithEvents LBRestricoes As System.Windows.Forms.Label
    Friend WithEvents CodArtSubstituto As System.Windows.Forms.TextBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents CBRelacaoInversa As System.Windows.Forms.CheckBox
    Friend WithEvents Restricoes As System.Windows.Forms.TextBox
End Class
