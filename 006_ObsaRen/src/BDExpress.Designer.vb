<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BDExpress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BDExpress))
        Me.GBBaseDados = New System.Windows.Forms.GroupBox()
        Me.DataBase = New System.Windows.Forms.TextBox()
        Me.SeleccionarBD = New System.Windows.Forms.Button()
        Me.LBDatabase = New System.Windows.Forms.Label()
        Me.TestarLigação = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBBaseDados.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBBaseDados
        '
        Me.GBBaseDados.Controls.Add(Me.DataBase)
        Me.GBBaseDados.Controls.Add(Me.SeleccionarBD)
        Me.GBBaseDados.Controls.Add(Me.LBDatabase)
        Me.GBBaseDados.Location = New System.Drawing.Point(10, 10)
        Me.GBBaseDados.Name = "GBBaseDados"
        Me.GBBaseDados.Size = New System.Drawing.Size(410, 82)
        Me.GBBaseDados.TabIndex = 0
        Me.GBBaseDados.TabStop = False
        '
        'DataBase
        '
        Me.DataBase.Location = New System.Drawing.Point(18, 42)
        Me.DataBase.MaxLength = 255
        Me.DataBase.Name = "DataBase"
        Me.DataBase.Size = New System.Drawing.Size(340, 20)
        Me.DataBase.TabIndex = 1
        '
        'SeleccionarBD
        '
        Me.SeleccionarBD.Image = CType(resources.GetObject("SeleccionarBD.Image"), System.Drawing.Image)
        Me.SeleccionarBD.Location = New System.Drawing.Point(364, 40)
        Me.SeleccionarBD.Name = "SeleccionarBD"
        Me.SeleccionarBD.Size = New System.Drawing.Size(30, 23)
        Me.SeleccionarBD.TabIndex = 2
        Me.SeleccionarBD.UseVisualStyleBackColor = True
        '
        'LBDatabase
        '
        Me.LBDatabase.AutoSize = True
        Me.LBDatabase.Location = New System.Drawing.Point(15, 26)
        Me.LBDatabase.Name = "LBDatabase"
        Me.LBDatabase.Size = New System.Drawing.Size(99, 13)
        Me.LBDatabase.TabIndex = 0
        Me.LBDatabase.Text = "Nome Base Dados:"
        '
        'TestarLigação
        '
        Me.TestarLigação.Location = New System.Drawing.Point(10, 98)
        Me.TestarLigação.Name = "TestarLigação"
        Me.TestarLigação.Size = New System.Drawing.Size(120, 23)
        Me.TestarLigação.TabIndex = 1
        Me.TestarLigação.Text = "Testar Ligação"
        Me.TestarLigação.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.Location = New System.Drawing.Point(345, 98)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 3
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Abrir.Location = New System.Drawing.Point(264, 98)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(75, 23)
        Me.Abrir.TabIndex = 2
        Me.Abrir.Text = "Abrir"
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'BDExpress
        '
        Me.AcceptButton = Me.Abrir
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(432, 130)
        Me.Controls.Add(Me.Abrir)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GBBaseDados)
        Me.Controls.Add(Me.TestarLigação)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BDExpress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BDExpress"
        Me.GBBaseDados.ResumeLayout(False)
        Me.GBBaseDados.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBBaseDados As System.Windows.Forms.GroupBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents LBDatabase As System.Windows.Forms.Label
    Friend WithEvents SeleccionarBD As System.Windows.Forms.Button
    Friend WithEvents TestarLigação As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents DataBase As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
