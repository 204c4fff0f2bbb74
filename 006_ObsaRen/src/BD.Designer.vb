<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BD))
        Me.GBBaseDados = New System.Windows.Forms.GroupBox()
        Me.LBProvedorSQL = New System.Windows.Forms.Label()
        Me.CBProvedorSQL = New System.Windows.Forms.ComboBox()
        Me.LBPalavraPasse = New System.Windows.Forms.Label()
        Me.LBUtilizador = New System.Windows.Forms.Label()
        Me.SQLDatabase = New System.Windows.Forms.ComboBox()
        Me.PalavraPasse = New System.Windows.Forms.TextBox()
        Me.Utilizador = New System.Windows.Forms.TextBox()
        Me.SQLServer = New System.Windows.Forms.ComboBox()
        Me.CBSQLAuthentication = New System.Windows.Forms.CheckBox()
        Me.AccessDataBase = New System.Windows.Forms.TextBox()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.SeleccionarBD = New System.Windows.Forms.Button()
        Me.LBSQLDatabase = New System.Windows.Forms.Label()
        Me.LBSQLServer = New System.Windows.Forms.Label()
        Me.LBTipoBD = New System.Windows.Forms.Label()
        Me.CBTipoBD = New System.Windows.Forms.ComboBox()
        Me.TestarLigação = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBBaseDados.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBBaseDados
        '
        Me.GBBaseDados.Controls.Add(Me.LBProvedorSQL)
        Me.GBBaseDados.Controls.Add(Me.CBProvedorSQL)
        Me.GBBaseDados.Controls.Add(Me.LBPalavraPasse)
        Me.GBBaseDados.Controls.Add(Me.LBUtilizador)
        Me.GBBaseDados.Controls.Add(Me.SQLDatabase)
        Me.GBBaseDados.Controls.Add(Me.PalavraPasse)
        Me.GBBaseDados.Controls.Add(Me.Utilizador)
        Me.GBBaseDados.Controls.Add(Me.SQLServer)
        Me.GBBaseDados.Controls.Add(Me.CBSQLAuthentication)
        Me.GBBaseDados.Controls.Add(Me.AccessDataBase)
        Me.GBBaseDados.Controls.Add(Me.LBTitulo)
        Me.GBBaseDados.Controls.Add(Me.SeleccionarBD)
        Me.GBBaseDados.Controls.Add(Me.LBSQLDatabase)
        Me.GBBaseDados.Controls.Add(Me.LBSQLServer)
        Me.GBBaseDados.Controls.Add(Me.LBTipoBD)
        Me.GBBaseDados.Controls.Add(Me.CBTipoBD)
        Me.GBBaseDados.Location = New System.Drawing.Point(10, 10)
        Me.GBBaseDados.Name = "GBBaseDados"
        Me.GBBaseDados.Size = New System.Drawing.Size(410, 252)
        Me.GBBaseDados.TabIndex = 0
        Me.GBBaseDados.TabStop = False
        '
        'LBProvedorSQL
        '
        Me.LBProvedorSQL.AutoSize = True
        Me.LBProvedorSQL.Location = New System.Drawing.Point(161, 56)
        Me.LBProvedorSQL.Name = "LBProvedorSQL"
        Me.LBProvedorSQL.Size = New System.Drawing.Size(53, 13)
        Me.LBProvedorSQL.TabIndex = 3
        Me.LBProvedorSQL.Text = "Provedor:"
        '
        'CBProvedorSQL
        '
        Me.CBProvedorSQL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBProvedorSQL.Location = New System.Drawing.Point(164, 72)
        Me.CBProvedorSQL.Name = "CBProvedorSQL"
        Me.CBProvedorSQL.Size = New System.Drawing.Size(230, 21)
        Me.CBProvedorSQL.Sorted = True
        Me.CBProvedorSQL.TabIndex = 4
        '
        'LBPalavraPasse
        '
        Me.LBPalavraPasse.AutoSize = True
        Me.LBPalavraPasse.Location = New System.Drawing.Point(214, 156)
        Me.LBPalavraPasse.Name = "LBPalavraPasse"
        Me.LBPalavraPasse.Size = New System.Drawing.Size(78, 13)
        Me.LBPalavraPasse.TabIndex = 10
        Me.LBPalavraPasse.Text = "Palavra-Passe:"
        '
        'LBUtilizador
        '
        Me.LBUtilizador.AutoSize = True
        Me.LBUtilizador.Location = New System.Drawing.Point(15, 156)
        Me.LBUtilizador.Name = "LBUtilizador"
        Me.LBUtilizador.Size = New System.Drawing.Size(53, 13)
        Me.LBUtilizador.TabIndex = 8
        Me.LBUtilizador.Text = "Utilizador:"
        '
        'SQLDatabase
        '
        Me.SQLDatabase.FormattingEnabled = True
        Me.SQLDatabase.Location = New System.Drawing.Point(18, 212)
        Me.SQLDatabase.Name = "SQLDatabase"
        Me.SQLDatabase.Size = New System.Drawing.Size(376, 21)
        Me.SQLDatabase.Sorted = True
        Me.SQLDatabase.TabIndex = 13
        '
        'PalavraPasse
        '
        Me.PalavraPasse.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.PalavraPasse.Location = New System.Drawing.Point(214, 172)
        Me.PalavraPasse.MaxLength = 40
        Me.PalavraPasse.Name = "PalavraPasse"
        Me.PalavraPasse.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.PalavraPasse.Size = New System.Drawing.Size(180, 20)
        Me.PalavraPasse.TabIndex = 11
        '
        'Utilizador
        '
        Me.Utilizador.Location = New System.Drawing.Point(18, 172)
        Me.Utilizador.MaxLength = 115
        Me.Utilizador.Name = "Utilizador"
        Me.Utilizador.Size = New System.Drawing.Size(180, 20)
        Me.Utilizador.TabIndex = 9
        '
        'SQLServer
        '
        Me.SQLServer.FormattingEnabled = True
        Me.SQLServer.Location = New System.Drawing.Point(18, 112)
        Me.SQLServer.Name = "SQLServer"
        Me.SQLServer.Size = New System.Drawing.Size(230, 21)
        Me.SQLServer.Sorted = True
        Me.SQLServer.TabIndex = 6
        '
        'CBSQLAuthentication
        '
        Me.CBSQLAuthentication.AutoSize = True
        Me.CBSQLAuthentication.Location = New System.Drawing.Point(18, 136)
        Me.CBSQLAuthentication.Name = "CBSQLAuthentication"
        Me.CBSQLAuthentication.Size = New System.Drawing.Size(147, 17)
        Me.CBSQLAuthentication.TabIndex = 7
        Me.CBSQLAuthentication.Text = "Autenticação SQL Server"
        Me.CBSQLAuthentication.UseVisualStyleBackColor = True
        '
        'AccessDataBase
        '
        Me.AccessDataBase.Location = New System.Drawing.Point(274, 112)
        Me.AccessDataBase.MaxLength = 255
        Me.AccessDataBase.Name = "AccessDataBase"
        Me.AccessDataBase.Size = New System.Drawing.Size(40, 20)
        Me.AccessDataBase.TabIndex = 14
        '
        'LBTitulo
        '
        Me.LBTitulo.AutoSize = True
        Me.LBTitulo.Location = New System.Drawing.Point(18, 32)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Size = New System.Drawing.Size(358, 13)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Indique o Tipo Base Dados que vai ser utilizado no TorneLin SunShine"
        '
        'SeleccionarBD
        '
        Me.SeleccionarBD.Image = CType(resources.GetObject("SeleccionarBD.Image"), System.Drawing.Image)
        Me.SeleccionarBD.Location = New System.Drawing.Point(364, 110)
        Me.SeleccionarBD.Name = "SeleccionarBD"
        Me.SeleccionarBD.Size = New System.Drawing.Size(30, 23)
        Me.SeleccionarBD.TabIndex = 15
        Me.SeleccionarBD.UseVisualStyleBackColor = True
        '
        'LBSQLDatabase
        '
        Me.LBSQLDatabase.AutoSize = True
        Me.LBSQLDatabase.Location = New System.Drawing.Point(15, 196)
        Me.LBSQLDatabase.Name = "LBSQLDatabase"
        Me.LBSQLDatabase.Size = New System.Drawing.Size(99, 13)
        Me.LBSQLDatabase.TabIndex = 12
        Me.LBSQLDatabase.Text = "Nome Base Dados:"
        '
        'LBSQLServer
        '
        Me.LBSQLServer.AutoSize = True
        Me.LBSQLServer.Location = New System.Drawing.Point(15, 96)
        Me.LBSQLServer.Name = "LBSQLServer"
        Me.LBSQLServer.Size = New System.Drawing.Size(104, 13)
        Me.LBSQLServer.TabIndex = 5
        Me.LBSQLServer.Text = "Nome Servidor SQL:"
        '
        'LBTipoBD
        '
        Me.LBTipoBD.AutoSize = True
        Me.LBTipoBD.Location = New System.Drawing.Point(15, 56)
        Me.LBTipoBD.Name = "LBTipoBD"
        Me.LBTipoBD.Size = New System.Drawing.Size(92, 13)
        Me.LBTipoBD.TabIndex = 1
        Me.LBTipoBD.Text = "Tipo Base Dados:"
        '
        'CBTipoBD
        '
        Me.CBTipoBD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoBD.Location = New System.Drawing.Point(18, 72)
        Me.CBTipoBD.Name = "CBTipoBD"
        Me.CBTipoBD.Size = New System.Drawing.Size(130, 21)
        Me.CBTipoBD.Sorted = True
        Me.CBTipoBD.TabIndex = 2
        '
        'TestarLigação
        '
        Me.TestarLigação.Location = New System.Drawing.Point(10, 268)
        Me.TestarLigação.Name = "TestarLigação"
        Me.TestarLigação.Size = New System.Drawing.Size(120, 23)
        Me.TestarLigação.TabIndex = 1
        Me.TestarLigação.Text = "Testar Ligação"
        Me.TestarLigação.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.Location = New System.Drawing.Point(345, 268)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 3
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Abrir.Location = New System.Drawing.Point(264, 268)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(75, 23)
        Me.Abrir.TabIndex = 2
        Me.Abrir.Text = "Abrir"
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'BD
        '
        Me.AcceptButton = Me.Abrir
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(432, 300)
        Me.Controls.Add(Me.Abrir)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GBBaseDados)
        Me.Controls.Add(Me.TestarLigação)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BD"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Base Dados"
        Me.GBBaseDados.ResumeLayout(False)
        Me.GBBaseDados.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBBaseDados As System.Windows.Forms.GroupBox
    Friend WithEvents LBTipoBD As System.Windows.Forms.Label
    Friend WithEvents CBTipoBD As System.Windows.Forms.ComboBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents LBSQLDatabase As System.Windows.Forms.Label
    Friend WithEvents LBSQLServer As System.Windows.Forms.Label
    Friend WithEvents SeleccionarBD As System.Windows.Forms.Button
    Friend WithEvents TestarLigação As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents LBTitulo As System.Windows.Forms.Label
    Friend WithEvents AccessDataBase As TextBox
    Friend WithEvents CBSQLAuthentication As CheckBox
    Friend WithEvents SQLServer As ComboBox
    Friend WithEvents SQLDatabase As ComboBox
    Friend WithEvents PalavraPasse As TextBox
    Friend WithEvents Utilizador As TextBox
    Friend WithEvents LBPalavraPasse As Label
    Friend WithEvents LBUtilizador As Label
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents LBProvedorSQL As Label
    Friend WithEvents CBProvedorSQL As ComboBox
End Class
