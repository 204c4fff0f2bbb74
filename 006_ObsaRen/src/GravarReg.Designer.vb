<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GravarReg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GravarReg))
        Me.PnlGravarRec = New System.Windows.Forms.Panel()
        Me.LBQuestao = New System.Windows.Forms.Label()
        Me.PicGravarRec = New System.Windows.Forms.PictureBox()
        Me.CBGravar = New System.Windows.Forms.CheckBox()
        Me.Sim = New System.Windows.Forms.Button()
        Me.Nao = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.PnlGravarRec.SuspendLayout()
        CType(Me.PicGravarRec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlGravarRec
        '
        Me.PnlGravarRec.BackColor = System.Drawing.Color.White
        Me.PnlGravarRec.Controls.Add(Me.LBQuestao)
        Me.PnlGravarRec.Controls.Add(Me.PicGravarRec)
        Me.PnlGravarRec.Controls.Add(Me.CBGravar)
        Me.PnlGravarRec.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlGravarRec.Location = New System.Drawing.Point(0, 0)
        Me.PnlGravarRec.Name = "PnlGravarRec"
        Me.PnlGravarRec.Size = New System.Drawing.Size(374, 90)
        Me.PnlGravarRec.TabIndex = 0
        '
        'LBQuestao
        '
        Me.LBQuestao.AutoSize = True
        Me.LBQuestao.Location = New System.Drawing.Point(76, 29)
        Me.LBQuestao.Name = "LBQuestao"
        Me.LBQuestao.Size = New System.Drawing.Size(201, 13)
        Me.LBQuestao.TabIndex = 0
        Me.LBQuestao.Text = "Deseja gravar as alterações efectuadas?"
        '
        'PicGravarRec
        '
        Me.PicGravarRec.Image = CType(resources.GetObject("PicGravarRec.Image"), System.Drawing.Image)
        Me.PicGravarRec.Location = New System.Drawing.Point(32, 29)
        Me.PicGravarRec.Name = "PicGravarRec"
        Me.PicGravarRec.Size = New System.Drawing.Size(32, 32)
        Me.PicGravarRec.TabIndex = 0
        Me.PicGravarRec.TabStop = False
        '
        'CBGravar
        '
        Me.CBGravar.AutoSize = True
        Me.CBGravar.Location = New System.Drawing.Point(79, 49)
        Me.CBGravar.Name = "CBGravar"
        Me.CBGravar.Size = New System.Drawing.Size(142, 17)
        Me.CBGravar.TabIndex = 1
        Me.CBGravar.Text = "Gravar automaticamente"
        Me.CBGravar.UseVisualStyleBackColor = True
        '
        'Sim
        '
        Me.Sim.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sim.Location = New System.Drawing.Point(80, 100)
        Me.Sim.Name = "Sim"
        Me.Sim.Size = New System.Drawing.Size(90, 23)
        Me.Sim.TabIndex = 1
        Me.Sim.Text = "Sim"
        Me.Sim.UseVisualStyleBackColor = True
        '
        'Nao
        '
        Me.Nao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Nao.Location = New System.Drawing.Point(176, 100)
        Me.Nao.Name = "Nao"
        Me.Nao.Size = New System.Drawing.Size(90, 23)
        Me.Nao.TabIndex = 2
        Me.Nao.Text = "Não"
        Me.Nao.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancelar.Location = New System.Drawing.Point(272, 100)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(90, 23)
        Me.Cancelar.TabIndex = 3
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GravarReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 134)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Nao)
        Me.Controls.Add(Me.Sim)
        Me.Controls.Add(Me.PnlGravarRec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(340, 162)
        Me.Name = "GravarReg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GravarReg"
        Me.PnlGravarRec.ResumeLayout(False)
        Me.PnlGravarRec.PerformLayout()
        CType(Me.PicGravarRec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlGravarRec As System.Windows.Forms.Panel
    Friend WithEvents PicGravarRec As System.Windows.Forms.PictureBox
    Friend WithEvents LBQuestao As System.Windows.Forms.Label
    Friend WithEvents CBGravar As System.Windows.Forms.CheckBox
    Friend WithEvents Sim As System.Windows.Forms.Button
    Friend WithEvents Nao As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
End Class
