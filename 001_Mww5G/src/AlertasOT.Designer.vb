<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlertasOT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlertasOT))
        Me.PnlIndisp = New System.Windows.Forms.Panel()
        Me.LBQuestao02 = New System.Windows.Forms.Label()
        Me.LBQuestao01 = New System.Windows.Forms.Label()
        Me.CBMostrar = New System.Windows.Forms.CheckBox()
        Me.Sim = New System.Windows.Forms.Button()
        Me.Nao = New System.Windows.Forms.Button()
        Me.PicIndisp = New System.Windows.Forms.PictureBox()
        Me.PnlIndisp.SuspendLayout()
        CType(Me.PicIndisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlIndisp
        '
        Me.PnlIndisp.BackColor = System.Drawing.Color.White
        Me.PnlIndisp.Controls.Add(Me.LBQuestao02)
        Me.PnlIndisp.Controls.Add(Me.LBQuestao01)
        Me.PnlIndisp.Controls.Add(Me.PicIndisp)
        Me.PnlIndisp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlIndisp.Location = New System.Drawing.Point(0, 0)
        Me.PnlIndisp.Name = "PnlIndisp"
        Me.PnlIndisp.Size = New System.Drawing.Size(494, 90)
        Me.PnlIndisp.TabIndex = 0
        '
        'LBQuestao02
        '
        Me.LBQuestao02.AutoEllipsis = True
        Me.LBQuestao02.AutoSize = True
        Me.LBQuestao02.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuestao02.Location = New System.Drawing.Point(76, 50)
        Me.LBQuestao02.MaximumSize = New System.Drawing.Size(300, 13)
        Me.LBQuestao02.Name = "LBQuestao02"
        Me.LBQuestao02.Size = New System.Drawing.Size(105, 13)
        Me.LBQuestao02.TabIndex = 1
        Me.LBQuestao02.Text = "Deseja criar agora?"
        '
        'LBQuestao01
        '
        Me.LBQuestao01.AutoSize = True
        Me.LBQuestao01.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuestao01.Location = New System.Drawing.Point(76, 26)
        Me.LBQuestao01.Name = "LBQuestao01"
        Me.LBQuestao01.Size = New System.Drawing.Size(370, 15)
        Me.LBQuestao01.TabIndex = 0
        Me.LBQuestao01.Text = "Atenção: Ainda não foram criadas as Indisponibilidades para esta OT."
        '
        'CBMostrar
        '
        Me.CBMostrar.AutoSize = True
        Me.CBMostrar.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMostrar.Location = New System.Drawing.Point(12, 104)
        Me.CBMostrar.Name = "CBMostrar"
        Me.CBMostrar.Size = New System.Drawing.Size(139, 17)
        Me.CBMostrar.TabIndex = 1
        Me.CBMostrar.Text = "Não mostrar outra vez"
        Me.CBMostrar.UseVisualStyleBackColor = True
        '
        'Sim
        '
        Me.Sim.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sim.Location = New System.Drawing.Point(296, 100)
        Me.Sim.Name = "Sim"
        Me.Sim.Size = New System.Drawing.Size(90, 23)
        Me.Sim.TabIndex = 2
        Me.Sim.Text = "Sim"
        Me.Sim.UseVisualStyleBackColor = True
        '
        'Nao
        '
        Me.Nao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Nao.Location = New System.Drawing.Point(392, 100)
        Me.Nao.Name = "Nao"
        Me.Nao.Size = New System.Drawing.Size(90, 23)
        Me.Nao.TabIndex = 3
        Me.Nao.Text = "Não"
        Me.Nao.UseVisualStyleBackColor = True
        '
        'PicIndisp
        '
        Me.PicIndisp.Image = CType(resources.GetObject("PicIndisp.Image"), System.Drawing.Image)
        Me.PicIndisp.Location = New System.Drawing.Point(16, 20)
        Me.PicIndisp.Name = "PicIndisp"
        Me.PicIndisp.Size = New System.Drawing.Size(48, 48)
        Me.PicIndisp.TabIndex = 0
        Me.PicIndisp.TabStop = False
        '
        'AlertasOT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(494, 134)
        Me.Controls.Add(Me.Nao)
        Me.Controls.Add(Me.Sim)
        Me.Controls.Add(Me.CBMostrar)
        Me.Controls.Add(Me.PnlIndisp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AlertaIndisp"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AlertaIndisp"
        Me.PnlIndisp.ResumeLayout(False)
        Me.PnlIndisp.PerformLayout()
        CType(Me.PicIndisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PnlIndisp As System.Windows.Forms.Panel
    Friend WithEvents PicIndisp As System.Windows.Forms.PictureBox
    Friend WithEvents LBQuestao01 As System.Windows.Forms.Label
    Friend WithEvents LBQuestao02 As System.Windows.Forms.Label
    Friend WithEvents CBMostrar As System.Windows.Forms.CheckBox
    Friend WithEvents Sim As System.Windows.Forms.Button
    Friend WithEvents Nao As System.Windows.Forms.Button
End Class
