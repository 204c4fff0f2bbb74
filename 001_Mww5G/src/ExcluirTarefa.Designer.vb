<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcluirTarefa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcluirTarefa))
        Me.PnlTarefa = New System.Windows.Forms.Panel()
        Me.LBBiblioteca = New System.Windows.Forms.Label()
        Me.CBDocumentos = New System.Windows.Forms.CheckBox()
        Me.CBPrevisoes = New System.Windows.Forms.CheckBox()
        Me.LBQuestao = New System.Windows.Forms.Label()
        Me.PicTarefa = New System.Windows.Forms.PictureBox()
        Me.Sim = New System.Windows.Forms.Button()
        Me.Nao = New System.Windows.Forms.Button()
        Me.CBFerramentas = New System.Windows.Forms.CheckBox()
        Me.PnlTarefa.SuspendLayout()
        CType(Me.PicTarefa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlTarefa
        '
        Me.PnlTarefa.BackColor = System.Drawing.Color.White
        Me.PnlTarefa.Controls.Add(Me.CBFerramentas)
        Me.PnlTarefa.Controls.Add(Me.LBBiblioteca)
        Me.PnlTarefa.Controls.Add(Me.CBDocumentos)
        Me.PnlTarefa.Controls.Add(Me.CBPrevisoes)
        Me.PnlTarefa.Controls.Add(Me.LBQuestao)
        Me.PnlTarefa.Controls.Add(Me.PicTarefa)
        Me.PnlTarefa.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTarefa.Location = New System.Drawing.Point(0, 0)
        Me.PnlTarefa.Name = "PnlTarefa"
        Me.PnlTarefa.Size = New System.Drawing.Size(434, 160)
        Me.PnlTarefa.TabIndex = 0
        '
        'LBBiblioteca
        '
        Me.LBBiblioteca.AutoEllipsis = True
        Me.LBBiblioteca.AutoSize = True
        Me.LBBiblioteca.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBBiblioteca.Location = New System.Drawing.Point(76, 51)
        Me.LBBiblioteca.MaximumSize = New System.Drawing.Size(300, 13)
        Me.LBBiblioteca.Name = "LBBiblioteca"
        Me.LBBiblioteca.Size = New System.Drawing.Size(12, 13)
        Me.LBBiblioteca.TabIndex = 1
        Me.LBBiblioteca.Text = "-"
        '
        'CBDocumentos
        '
        Me.CBDocumentos.AutoSize = True
        Me.CBDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBDocumentos.Location = New System.Drawing.Point(92, 122)
        Me.CBDocumentos.Name = "CBDocumentos"
        Me.CBDocumentos.Size = New System.Drawing.Size(131, 19)
        Me.CBDocumentos.TabIndex = 4
        Me.CBDocumentos.Text = "Excluir Documentos"
        Me.CBDocumentos.UseVisualStyleBackColor = True
        '
        'CBPrevisoes
        '
        Me.CBPrevisoes.AutoSize = True
        Me.CBPrevisoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBPrevisoes.Location = New System.Drawing.Point(92, 82)
        Me.CBPrevisoes.Name = "CBPrevisoes"
        Me.CBPrevisoes.Size = New System.Drawing.Size(276, 19)
        Me.CBPrevisoes.TabIndex = 2
        Me.CBPrevisoes.Text = "Excluir Previsões Mão de Obra, Artigos e Outros"
        Me.CBPrevisoes.UseVisualStyleBackColor = True
        '
        'LBQuestao
        '
        Me.LBQuestao.AutoSize = True
        Me.LBQuestao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuestao.Location = New System.Drawing.Point(76, 32)
        Me.LBQuestao.Name = "LBQuestao"
        Me.LBQuestao.Size = New System.Drawing.Size(125, 15)
        Me.LBQuestao.TabIndex = 0
        Me.LBQuestao.Text = "Deseja excluir a Tarefa:"
        '
        'PicTarefa
        '
        Me.PicTarefa.Image = CType(resources.GetObject("PicTarefa.Image"), System.Drawing.Image)
        Me.PicTarefa.Location = New System.Drawing.Point(32, 32)
        Me.PicTarefa.Name = "PicTarefa"
        Me.PicTarefa.Size = New System.Drawing.Size(32, 32)
        Me.PicTarefa.TabIndex = 0
        Me.PicTarefa.TabStop = False
        '
        'Sim
        '
        Me.Sim.Location = New System.Drawing.Point(234, 170)
        Me.Sim.Name = "Sim"
        Me.Sim.Size = New System.Drawing.Size(90, 23)
        Me.Sim.TabIndex = 1
        Me.Sim.Text = "Sim"
        Me.Sim.UseVisualStyleBackColor = True
        '
        'Nao
        '
        Me.Nao.Location = New System.Drawing.Point(330, 170)
        Me.Nao.Name = "Nao"
        Me.Nao.Size = New System.Drawing.Size(90, 23)
        Me.Nao.TabIndex = 2
        Me.Nao.Text = "Não"
        Me.Nao.UseVisualStyleBackColor = True
        '
        'CBFerramentas
        '
        Me.CBFerramentas.AutoSize = True
        Me.CBFerramentas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBFerramentas.Location = New System.Drawing.Point(92, 102)
        Me.CBFerramentas.Name = "CBFerramentas"
        Me.CBFerramentas.Size = New System.Drawing.Size(207, 19)
        Me.CBFerramentas.TabIndex = 3
        Me.CBFerramentas.Text = "Excluir Previsões Tipo Ferramentas"
        Me.CBFerramentas.UseVisualStyleBackColor = True
        '
        'ExcluirTarefa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 204)
        Me.Controls.Add(Me.Nao)
        Me.Controls.Add(Me.Sim)
        Me.Controls.Add(Me.PnlTarefa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExcluirTarefa"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ExcluirTarefa"
        Me.PnlTarefa.ResumeLayout(False)
        Me.PnlTarefa.PerformLayout()
        CType(Me.PicTarefa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlTarefa As System.Windows.Forms.Panel
    Friend WithEvents PicTarefa As System.Windows.Forms.PictureBox
    Friend WithEvents LBBiblioteca As System.Windows.Forms.Label
    Friend WithEvents CBDocumentos As System.Windows.Forms.CheckBox
    Friend WithEvents CBPrevisoes As System.Windows.Forms.CheckBox
    Friend WithEvents LBQuestao As System.Windows.Forms.Label
    Friend WithEvents Sim As System.Windows.Forms.Button
    Friend WithEvents Nao As System.Windows.Forms.Button
    Friend WithEvents CBFerramentas As System.Windows.Forms.CheckBox
End Class
