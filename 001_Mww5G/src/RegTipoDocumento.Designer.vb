<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegTipoDocumento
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
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.DocInterno = New System.Windows.Forms.RadioButton()
        Me.DocContabilistico = New System.Windows.Forms.RadioButton()
        Me.LBDescricao = New System.Windows.Forms.Label()
        Me.LBCodigo = New System.Windows.Forms.Label()
        Me.Descricao = New System.Windows.Forms.TextBox()
        Me.Codigo = New System.Windows.Forms.TextBox()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBRef02)
        Me.GB1.Controls.Add(Me.LBRef01)
        Me.GB1.Controls.Add(Me.Ref02)
        Me.GB1.Controls.Add(Me.Ref01)
        Me.GB1.Controls.Add(Me.DocInterno)
        Me.GB1.Controls.Add(Me.DocContabilistico)
        Me.GB1.Controls.Add(Me.LBDescricao)
        Me.GB1.Controls.Add(Me.LBCodigo)
        Me.GB1.Controls.Add(Me.Descricao)
        Me.GB1.Controls.Add(Me.Codigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(352, 164)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.Location = New System.Drawing.Point(186, 111)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(89, 13)
        Me.LBRef02.TabIndex = 8
        Me.LBRef02.Text = "Referência N.º 2:"
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.Location = New System.Drawing.Point(15, 111)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(89, 13)
        Me.LBRef01.TabIndex = 6
        Me.LBRef01.Text = "Referência N.º 1:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(189, 127)
        Me.Ref02.MaxLength = 15
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(150, 20)
        Me.Ref02.TabIndex = 9
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(18, 127)
        Me.Ref01.MaxLength = 15
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(150, 20)
        Me.Ref01.TabIndex = 7
        '
        'DocInterno
        '
        Me.DocInterno.AutoSize = True
        Me.DocInterno.Location = New System.Drawing.Point(18, 87)
        Me.DocInterno.Name = "DocInterno"
        Me.DocInterno.Size = New System.Drawing.Size(84, 17)
        Me.DocInterno.TabIndex = 5
        Me.DocInterno.TabStop = True
        Me.DocInterno.Text = "Doc. Interno"
        Me.DocInterno.UseVisualStyleBackColor = True
        '
        'DocContabilistico
        '
        Me.DocContabilistico.AutoSize = True
        Me.DocContabilistico.Location = New System.Drawing.Point(18, 62)
        Me.DocContabilistico.Name = "DocContabilistico"
        Me.DocContabilistico.Size = New System.Drawing.Size(115, 17)
        Me.DocContabilistico.TabIndex = 4
        Me.DocContabilistico.TabStop = True
        Me.DocContabilistico.Text = "Doc. Contabilístico"
        Me.DocContabilistico.UseVisualStyleBackColor = True
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricao.ForeColor = System.Drawing.Color.Brown
        Me.LBDescricao.Location = New System.Drawing.Point(86, 16)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(68, 13)
        Me.LBDescricao.TabIndex = 2
        Me.LBDescricao.Text = "Descrição:"
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(15, 16)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 0
        Me.LBCodigo.Text = "Código:"
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(89, 32)
        Me.Descricao.MaxLength = 30
        Me.Descricao.Name = "Descricao"
        Me.Descricao.Size = New System.Drawing.Size(250, 20)
        Me.Descricao.TabIndex = 3
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(18, 32)
        Me.Codigo.MaxLength = 3
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(65, 20)
        Me.Codigo.TabIndex = 1
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(287, 180)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(206, 180)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(125, 180)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'RegTipoDocumento
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(376, 212)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegTipoDocumento"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tipo Documento"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Descricao As TextBox
    Friend WithEvents Codigo As TextBox
    Friend WithEvents LBDescricao As Label
    Friend WithEvents LBCodigo As Label
    Friend WithEvents Ref02 As TextBox
    Friend WithEvents Ref01 As TextBox
    Friend WithEvents DocInterno As RadioButton
    Friend WithEvents DocContabilistico As RadioButton
    Friend WithEvents LBRef02 As Label
    Friend WithEvents LBRef01 As Label
    Friend WithEvents Aplicar As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents OK As Button
End Class
