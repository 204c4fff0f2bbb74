<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegContacto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegContacto))
        Me.GBContacto = New System.Windows.Forms.GroupBox()
        Me.Mail = New System.Windows.Forms.Button()
        Me.LBEMail = New System.Windows.Forms.Label()
        Me.EMail = New System.Windows.Forms.TextBox()
        Me.Telefone = New System.Windows.Forms.TextBox()
        Me.LBTelefone = New System.Windows.Forms.Label()
        Me.LBTelemovel = New System.Windows.Forms.Label()
        Me.Telemovel = New System.Windows.Forms.TextBox()
        Me.Funcao = New System.Windows.Forms.TextBox()
        Me.LBFuncao = New System.Windows.Forms.Label()
        Me.Contacto = New System.Windows.Forms.TextBox()
        Me.LBContacto = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBContacto.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBContacto
        '
        Me.GBContacto.Controls.Add(Me.Mail)
        Me.GBContacto.Controls.Add(Me.LBEMail)
        Me.GBContacto.Controls.Add(Me.EMail)
        Me.GBContacto.Controls.Add(Me.Telefone)
        Me.GBContacto.Controls.Add(Me.LBTelefone)
        Me.GBContacto.Controls.Add(Me.LBTelemovel)
        Me.GBContacto.Controls.Add(Me.Telemovel)
        Me.GBContacto.Controls.Add(Me.Funcao)
        Me.GBContacto.Controls.Add(Me.LBFuncao)
        Me.GBContacto.Controls.Add(Me.Contacto)
        Me.GBContacto.Controls.Add(Me.LBContacto)
        Me.GBContacto.Location = New System.Drawing.Point(10, 10)
        Me.GBContacto.Name = "GBContacto"
        Me.GBContacto.Size = New System.Drawing.Size(500, 110)
        Me.GBContacto.TabIndex = 0
        Me.GBContacto.TabStop = False
        '
        'Mail
        '
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.Location = New System.Drawing.Point(460, 70)
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(25, 23)
        Me.Mail.TabIndex = 10
        Me.Mail.UseVisualStyleBackColor = True
        '
        'LBEMail
        '
        Me.LBEMail.AutoSize = True
        Me.LBEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEMail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBEMail.Location = New System.Drawing.Point(237, 56)
        Me.LBEMail.Name = "LBEMail"
        Me.LBEMail.Size = New System.Drawing.Size(46, 13)
        Me.LBEMail.TabIndex = 8
        Me.LBEMail.Text = "E-Mail:"
        Me.LBEMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EMail
        '
        Me.EMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EMail.ForeColor = System.Drawing.Color.Blue
        Me.EMail.Location = New System.Drawing.Point(240, 72)
        Me.EMail.MaxLength = 100
        Me.EMail.Name = "EMail"
        Me.EMail.Size = New System.Drawing.Size(216, 20)
        Me.EMail.TabIndex = 9
        '
        'Telefone
        '
        Me.Telefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Telefone.Location = New System.Drawing.Point(18, 72)
        Me.Telefone.MaxLength = 17
        Me.Telefone.Name = "Telefone"
        Me.Telefone.Size = New System.Drawing.Size(105, 20)
        Me.Telefone.TabIndex = 5
        '
        'LBTelefone
        '
        Me.LBTelefone.AutoSize = True
        Me.LBTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTelefone.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBTelefone.Location = New System.Drawing.Point(15, 56)
        Me.LBTelefone.Name = "LBTelefone"
        Me.LBTelefone.Size = New System.Drawing.Size(61, 13)
        Me.LBTelefone.TabIndex = 4
        Me.LBTelefone.Text = "Telefone:"
        Me.LBTelefone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBTelemovel
        '
        Me.LBTelemovel.AutoSize = True
        Me.LBTelemovel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTelemovel.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBTelemovel.Location = New System.Drawing.Point(126, 56)
        Me.LBTelemovel.Name = "LBTelemovel"
        Me.LBTelemovel.Size = New System.Drawing.Size(69, 13)
        Me.LBTelemovel.TabIndex = 6
        Me.LBTelemovel.Text = "Telemóvel:"
        Me.LBTelemovel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Telemovel
        '
        Me.Telemovel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Telemovel.Location = New System.Drawing.Point(129, 72)
        Me.Telemovel.MaxLength = 17
        Me.Telemovel.Name = "Telemovel"
        Me.Telemovel.Size = New System.Drawing.Size(105, 20)
        Me.Telemovel.TabIndex = 7
        '
        'Funcao
        '
        Me.Funcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funcao.Location = New System.Drawing.Point(240, 32)
        Me.Funcao.MaxLength = 50
        Me.Funcao.Name = "Funcao"
        Me.Funcao.Size = New System.Drawing.Size(245, 20)
        Me.Funcao.TabIndex = 3
        '
        'LBFuncao
        '
        Me.LBFuncao.AutoSize = True
        Me.LBFuncao.Location = New System.Drawing.Point(237, 16)
        Me.LBFuncao.Name = "LBFuncao"
        Me.LBFuncao.Size = New System.Drawing.Size(46, 13)
        Me.LBFuncao.TabIndex = 2
        Me.LBFuncao.Text = "Função:"
        Me.LBFuncao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Contacto
        '
        Me.Contacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Contacto.Location = New System.Drawing.Point(18, 32)
        Me.Contacto.MaxLength = 50
        Me.Contacto.Name = "Contacto"
        Me.Contacto.Size = New System.Drawing.Size(216, 20)
        Me.Contacto.TabIndex = 1
        '
        'LBContacto
        '
        Me.LBContacto.AutoSize = True
        Me.LBContacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBContacto.ForeColor = System.Drawing.Color.Brown
        Me.LBContacto.Location = New System.Drawing.Point(15, 16)
        Me.LBContacto.Name = "LBContacto"
        Me.LBContacto.Size = New System.Drawing.Size(62, 13)
        Me.LBContacto.TabIndex = 0
        Me.LBContacto.Text = "Contacto:"
        Me.LBContacto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(435, 126)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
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
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 126)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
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
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 126)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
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
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(273, 126)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(354, 126)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegContacto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(522, 158)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBContacto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegContacto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contacto"
        Me.GBContacto.ResumeLayout(False)
        Me.GBContacto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBContacto As GroupBox
    Friend WithEvents Funcao As TextBox
    Friend WithEvents LBFuncao As Label
    Friend WithEvents Contacto As TextBox
    Friend WithEvents LBContacto As Label
    Friend WithEvents Telefone As TextBox
    Friend WithEvents LBTelefone As Label
    Friend WithEvents LBTelemovel As Label
    Friend WithEvents Telemovel As TextBox
    Friend WithEvents Mail As Button
    Friend WithEvents LBEMail As Label
    Friend WithEvents EMail As TextBox
    Friend WithEvents Aplicar As Button
    Friend WithEvents Registo As Label
    Friend WithEvents MoveLast As Button
    Friend WithEvents MoveNext As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents MoveFirst As Button
    Friend WithEvents OK As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents ToolTip As ToolTip
End Class
