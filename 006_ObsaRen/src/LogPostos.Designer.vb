<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogPostos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogPostos))
        Me.PLogPostos = New System.Windows.Forms.Panel()
        Me.LBLogPostos2 = New System.Windows.Forms.Label()
        Me.LBLogPostos1 = New System.Windows.Forms.Label()
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.LVPostos = New WindowsControl.ListViewMWW()
        Me.CMPostos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LimparMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Limpar = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.PLogPostos.SuspendLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMPostos.SuspendLayout()
        Me.SuspendLayout()
        '
        'PLogPostos
        '
        Me.PLogPostos.BackColor = System.Drawing.Color.White
        Me.PLogPostos.Controls.Add(Me.LBLogPostos2)
        Me.PLogPostos.Controls.Add(Me.LBLogPostos1)
        Me.PLogPostos.Controls.Add(Me.PBImagem)
        Me.PLogPostos.Location = New System.Drawing.Point(0, 0)
        Me.PLogPostos.Name = "PLogPostos"
        Me.PLogPostos.Size = New System.Drawing.Size(516, 90)
        Me.PLogPostos.TabIndex = 0
        '
        'LBLogPostos2
        '
        Me.LBLogPostos2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLogPostos2.Location = New System.Drawing.Point(74, 38)
        Me.LBLogPostos2.Name = "LBLogPostos2"
        Me.LBLogPostos2.Size = New System.Drawing.Size(426, 30)
        Me.LBLogPostos2.TabIndex = 1
        Me.LBLogPostos2.Text = "Por favor, tente mais tarde ou contacte a Cyberen Management, Lda para adquirir " & _
    "mais postos."
        '
        'LBLogPostos1
        '
        Me.LBLogPostos1.AutoSize = True
        Me.LBLogPostos1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLogPostos1.Location = New System.Drawing.Point(74, 18)
        Me.LBLogPostos1.Name = "LBLogPostos1"
        Me.LBLogPostos1.Size = New System.Drawing.Size(358, 15)
        Me.LBLogPostos1.TabIndex = 0
        Me.LBLogPostos1.Text = "Atenção: Não existem postos disponíveis para iniciar o InnWinWin."
        '"Warning: There are no workstation available to started the Innwinwin."
        '
        'PBImagem
        '
        Me.PBImagem.Image = CType(resources.GetObject("PBImagem.Image"), System.Drawing.Image)
        Me.PBImagem.InitialImage = Nothing
        Me.PBImagem.Location = New System.Drawing.Point(18, 18)
        Me.PBImagem.Name = "PBImagem"
        Me.PBImagem.Size = New System.Drawing.Size(48, 48)
        Me.PBImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PBImagem.TabIndex = 1
        Me.PBImagem.TabStop = False
        '
        'LVPostos
        '
        Me.LVPostos.ContextMenuStrip = Me.CMPostos
        Me.LVPostos.FullRowSelect = True
        Me.LVPostos.HideSelection = False
        Me.LVPostos.Location = New System.Drawing.Point(12, 112)
        Me.LVPostos.MultiSelect = False
        Me.LVPostos.Name = "LVPostos"
        Me.LVPostos.ShowItemToolTips = True
        Me.LVPostos.Size = New System.Drawing.Size(488, 200)
        Me.LVPostos.TabIndex = 1
        Me.LVPostos.UseCompatibleStateImageBehavior = False
        Me.LVPostos.View = System.Windows.Forms.View.Details
        '
        'CMPostos
        '
        Me.CMPostos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparMenuItem})
        Me.CMPostos.Name = "CMPostos"
        Me.CMPostos.Size = New System.Drawing.Size(150, 26)
        '
        'LimparMenuItem
        '
        Me.LimparMenuItem.Name = "LimparMenuItem"
        Me.LimparMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.LimparMenuItem.Text = "Limpar Postos"
        '
        'Limpar
        '
        Me.Limpar.Location = New System.Drawing.Point(12, 318)
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(110, 23)
        Me.Limpar.TabIndex = 2
        Me.Limpar.Text = "Limpar Postos"
        Me.Limpar.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.Location = New System.Drawing.Point(425, 318)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 3
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LogPostos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(514, 355)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.Limpar)
        Me.Controls.Add(Me.LVPostos)
        Me.Controls.Add(Me.PLogPostos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LogPostos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Postos Utilização"
        Me.PLogPostos.ResumeLayout(False)
        Me.PLogPostos.PerformLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMPostos.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PLogPostos As Panel
    Friend WithEvents LVPostos As WindowsControl.ListViewMWW
    Friend WithEvents LBLogPostos1 As Label
    Friend WithEvents PBImagem As PictureBox
    Friend WithEvents LBLogPostos2 As Label
    Friend WithEvents Limpar As Button
    Friend WithEvents Fechar As Button
    Friend WithEvents CMPostos As ContextMenuStrip
    Friend WithEvents LimparMenuItem As ToolStripMenuItem
End Class
