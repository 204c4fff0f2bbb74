Imports Mww5G
Namespace Global.Mww5G
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegFornecedorArtigo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFornecedorArtigo))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.Armazem = New System.Windows.Forms.Button
        Me.CodArmazem = New System.Windows.Forms.TextBox
        Me.LBPrazoEntrega = New System.Windows.Forms.Label
        Me.PrazoEntrega = New System.Windows.Forms.TextBox
        Me.HoraUltCompra = New WindowsControl.TimeControl
        Me.LBUltCompra = New System.Windows.Forms.Label
        Me.DataUltCompra = New WindowsControl.DateControl
        Me.Artigo = New System.Windows.Forms.Button
        Me.CodArtigo = New System.Windows.Forms.TextBox
        Me.LBUltPreco = New System.Windows.Forms.Label
        Me.UltPreco = New System.Windows.Forms.TextBox
        Me.LBCodArtigoFornecedor = New System.Windows.Forms.Label
        Me.CodArtigoFornecedor = New System.Windows.Forms.TextBox
        Me.CodFornecedor = New System.Windows.Forms.TextBox
        Me.Fornecedor = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.LBDscArtigoFornecedor = New System.Windows.Forms.Label
        Me.DscArtigoFornecedor = New System.Windows.Forms.TextBox
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBDscArtigoFornecedor)
        Me.GB1.Controls.Add(Me.DscArtigoFornecedor)
        Me.GB1.Controls.Add(Me.Armazem)
        Me.GB1.Controls.Add(Me.CodArmazem)
        Me.GB1.Controls.Add(Me.LBPrazoEntrega)
        Me.GB1.Controls.Add(Me.PrazoEntrega)
        Me.GB1.Controls.Add(Me.HoraUltCompra)
        Me.GB1.Controls.Add(Me.LBUltCompra)
        Me.GB1.Controls.Add(Me.DataUltCompra)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Controls.Add(Me.LBUltPreco)
        Me.GB1.Controls.Add(Me.UltPreco)
        Me.GB1.Controls.Add(Me.LBCodArtigoFornecedor)
        Me.GB1.Controls.Add(Me.CodArtigoFornecedor)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(614, 230)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Armazem
        '
        Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Armazem.ForeColor = System.Drawing.Color.Brown
        Me.Armazem.Location = New System.Drawing.Point(12, 30)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(90, 23)
        Me.Armazem.TabIndex = 0
        Me.Armazem.Text = "Armazém"
        Me.Armazem.UseVisualStyleBackColor = True
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(108, 32)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(490, 20)
        Me.CodArmazem.TabIndex = 1
        '
        'LBPrazoEntrega
        '
        Me.LBPrazoEntrega.AutoSize = True
        Me.LBPrazoEntrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrazoEntrega.ForeColor = System.Drawing.Color.Brown
        Me.LBPrazoEntrega.Location = New System.Drawing.Point(373, 176)
        Me.LBPrazoEntrega.Name = "LBPrazoEntrega"
        Me.LBPrazoEntrega.Size = New System.Drawing.Size(112, 13)
        Me.LBPrazoEntrega.TabIndex = 15
        Me.LBPrazoEntrega.Text = "Prazo Entrega (D):"
        '
        'PrazoEntrega
        '
        Me.PrazoEntrega.Location = New System.Drawing.Point(376, 192)
        Me.PrazoEntrega.MaxLength = 4
        Me.PrazoEntrega.Name = "PrazoEntrega"
        Me.PrazoEntrega.Size = New System.Drawing.Size(120, 20)
        Me.PrazoEntrega.TabIndex = 16
        Me.PrazoEntrega.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HoraUltCompra
        '
        Me.HoraUltCompra.Location = New System.Drawing.Point(200, 192)
        Me.HoraUltCompra.Name = "HoraUltCompra"
        Me.HoraUltCompra.Size = New System.Drawing.Size(36, 20)
        Me.HoraUltCompra.TabIndex = 12
        '
        'LBUltCompra
        '
        Me.LBUltCompra.AutoSize = True
        Me.LBUltCompra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUltCompra.ForeColor = System.Drawing.Color.Brown
        Me.LBUltCompra.Location = New System.Drawing.Point(105, 176)
        Me.LBUltCompra.Name = "LBUltCompra"
        Me.LBUltCompra.Size = New System.Drawing.Size(77, 13)
        Me.LBUltCompra.TabIndex = 10
        Me.LBUltCompra.Text = "Últ. Compra:"
        '
        'DataUltCompra
        '
        Me.DataUltCompra.DateValue = ""
        Me.DataUltCompra.Location = New System.Drawing.Point(108, 192)
        Me.DataUltCompra.Name = "DataUltCompra"
        Me.DataUltCompra.ReadOnlyDate = False
        Me.DataUltCompra.Size = New System.Drawing.Size(85, 20)
        Me.DataUltCompra.TabIndex = 11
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
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 72)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(490, 20)
        Me.CodArtigo.TabIndex = 3
        '
        'LBUltPreco
        '
        Me.LBUltPreco.AutoSize = True
        Me.LBUltPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUltPreco.ForeColor = System.Drawing.Color.Brown
        Me.LBUltPreco.Location = New System.Drawing.Point(243, 176)
        Me.LBUltPreco.Name = "LBUltPreco"
        Me.LBUltPreco.Size = New System.Drawing.Size(68, 13)
        Me.LBUltPreco.TabIndex = 13
        Me.LBUltPreco.Text = "Últ. Preço:"
        '
        'UltPreco
        '
        Me.UltPreco.Location = New System.Drawing.Point(246, 192)
        Me.UltPreco.MaxLength = 15
        Me.UltPreco.Name = "UltPreco"
        Me.UltPreco.Size = New System.Drawing.Size(120, 20)
        Me.UltPreco.TabIndex = 14
        Me.UltPreco.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCodArtigoFornecedor
        '
        Me.LBCodArtigoFornecedor.AutoSize = True
        Me.LBCodArtigoFornecedor.Location = New System.Drawing.Point(105, 136)
        Me.LBCodArtigoFornecedor.Name = "LBCodArtigoFornecedor"
        Me.LBCodArtigoFornecedor.Size = New System.Drawing.Size(130, 13)
        Me.LBCodArtigoFornecedor.TabIndex = 6
        Me.LBCodArtigoFornecedor.Text = "Código Artigo Fornecedor:"
        '
        'CodArtigoFornecedor
        '
        Me.CodArtigoFornecedor.Location = New System.Drawing.Point(108, 152)
        Me.CodArtigoFornecedor.MaxLength = 40
        Me.CodArtigoFornecedor.Name = "CodArtigoFornecedor"
        Me.CodArtigoFornecedor.Size = New System.Drawing.Size(180, 20)
        Me.CodArtigoFornecedor.TabIndex = 7
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(108, 112)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(490, 20)
        Me.CodFornecedor.TabIndex = 5
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.Color.Brown
        Me.Fornecedor.Location = New System.Drawing.Point(12, 110)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
        Me.Fornecedor.TabIndex = 4
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(549, 247)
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
        Me.Cancelar.Location = New System.Drawing.Point(468, 247)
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
        Me.OK.Location = New System.Drawing.Point(387, 247)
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
        'LBDscArtigoFornecedor
        '
        Me.LBDscArtigoFornecedor.AutoSize = True
        Me.LBDscArtigoFornecedor.Location = New System.Drawing.Point(295, 136)
        Me.LBDscArtigoFornecedor.Name = "LBDscArtigoFornecedor"
        Me.LBDscArtigoFornecedor.Size = New System.Drawing.Size(145, 13)
        Me.LBDscArtigoFornecedor.TabIndex = 8
        Me.LBDscArtigoFornecedor.Text = "Descrição Artigo Fornecedor:"
        '
        'DscArtigoFornecedor
        '
        Me.DscArtigoFornecedor.Location = New System.Drawing.Point(298, 152)
        Me.DscArtigoFornecedor.MaxLength = 120
        Me.DscArtigoFornecedor.Name = "DscArtigoFornecedor"
        Me.DscArtigoFornecedor.Size = New System.Drawing.Size(300, 20)
        Me.DscArtigoFornecedor.TabIndex = 9
        '
        'RegFornecedorArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(636, 278)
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
        Me.Name = "RegFornecedorArtigo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fornecedor Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents LBUltPreco As System.Windows.Forms.Label
    Friend WithEvents UltPreco As System.Windows.Forms.TextBox
    Friend WithEvents LBCodArtigoFornecedor As System.Windows.Forms.Label
    Friend WithEvents CodArtigoFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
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
    Friend WithEvents LBUltCompra As System.Windows.Forms.Label
    Friend WithEvents DataUltCompra As WindowsControl.DateControl
    Friend WithEvents HoraUltCompra As WindowsControl.TimeControl
    Friend WithEvents LBPrazoEntrega As System.Windows.Forms.Label
    Friend WithEvents PrazoEntrega As System.Windows.Forms.TextBox
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents LBDscArtigoFornecedor As System.Windows.Forms.Label
    Friend WithEvents DscArtigoFornecedor As System.Windows.Forms.TextBox
End Class
End Namespace
