<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOTTrfAlerta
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegOTTrfAlerta))
    Me.CBTarefaRealizadasNOK = New System.Windows.Forms.ComboBox()
    Me.CBTarefaNaoRealizadas = New System.Windows.Forms.ComboBox()
    Me.LBTarefaRealizadasNOK = New System.Windows.Forms.Label()
    Me.LBTarefaNaoRealizadas = New System.Windows.Forms.Label()
    Me.LBTarefa = New System.Windows.Forms.Label()
    Me.OK = New System.Windows.Forms.Button()
    Me.Cancelar = New System.Windows.Forms.Button()
    Me.GBTarefa = New System.Windows.Forms.GroupBox()
    Me.PicTarefa = New System.Windows.Forms.PictureBox()
    Me.GBTarefa.SuspendLayout()
    CType(Me.PicTarefa, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'CBTarefaRealizadasNOK
    '
    Me.CBTarefaRealizadasNOK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBTarefaRealizadasNOK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CBTarefaRealizadasNOK.FormattingEnabled = True
    Me.CBTarefaRealizadasNOK.Location = New System.Drawing.Point(155, 60)
    Me.CBTarefaRealizadasNOK.Name = "CBTarefaRealizadasNOK"
    Me.CBTarefaRealizadasNOK.Size = New System.Drawing.Size(160, 23)
    Me.CBTarefaRealizadasNOK.TabIndex = 3
    '
    'CBTarefaNaoRealizadas
    '
    Me.CBTarefaNaoRealizadas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBTarefaNaoRealizadas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CBTarefaNaoRealizadas.FormattingEnabled = True
    Me.CBTarefaNaoRealizadas.Location = New System.Drawing.Point(155, 30)
    Me.CBTarefaNaoRealizadas.Name = "CBTarefaNaoRealizadas"
    Me.CBTarefaNaoRealizadas.Size = New System.Drawing.Size(160, 23)
    Me.CBTarefaNaoRealizadas.TabIndex = 1
    '
    'LBTarefaRealizadasNOK
    '
    Me.LBTarefaRealizadasNOK.AutoSize = True
    Me.LBTarefaRealizadasNOK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBTarefaRealizadasNOK.Location = New System.Drawing.Point(16, 62)
    Me.LBTarefaRealizadasNOK.Name = "LBTarefaRealizadasNOK"
    Me.LBTarefaRealizadasNOK.Size = New System.Drawing.Size(113, 15)
    Me.LBTarefaRealizadasNOK.TabIndex = 2
    Me.LBTarefaRealizadasNOK.Text = "- Realizadas Não OK"
    '
    'LBTarefaNaoRealizadas
    '
    Me.LBTarefaNaoRealizadas.AutoSize = True
    Me.LBTarefaNaoRealizadas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBTarefaNaoRealizadas.Location = New System.Drawing.Point(16, 32)
    Me.LBTarefaNaoRealizadas.Name = "LBTarefaNaoRealizadas"
    Me.LBTarefaNaoRealizadas.Size = New System.Drawing.Size(94, 15)
    Me.LBTarefaNaoRealizadas.TabIndex = 0
    Me.LBTarefaNaoRealizadas.Text = "- Não Realizadas"
    '
    'LBTarefa
    '
    Me.LBTarefa.AutoSize = True
    Me.LBTarefa.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBTarefa.Location = New System.Drawing.Point(56, 28)
    Me.LBTarefa.Name = "LBTarefa"
    Me.LBTarefa.Size = New System.Drawing.Size(277, 15)
    Me.LBTarefa.TabIndex = 0
    Me.LBTarefa.Text = "O que pretende fazer com Preparações Pendentes ?"
    '
    'OK
    '
    Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK.Location = New System.Drawing.Point(234, 170)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 2
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Cancelar.Location = New System.Drawing.Point(315, 170)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 3
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'GBTarefa
    '
    Me.GBTarefa.Controls.Add(Me.CBTarefaRealizadasNOK)
    Me.GBTarefa.Controls.Add(Me.CBTarefaNaoRealizadas)
    Me.GBTarefa.Controls.Add(Me.LBTarefaNaoRealizadas)
    Me.GBTarefa.Controls.Add(Me.LBTarefaRealizadasNOK)
    Me.GBTarefa.Location = New System.Drawing.Point(16, 62)
    Me.GBTarefa.Name = "GBTarefa"
    Me.GBTarefa.Size = New System.Drawing.Size(374, 102)
    Me.GBTarefa.TabIndex = 1
    Me.GBTarefa.TabStop = False
    '
    'PicTarefa
    '
    Me.PicTarefa.Image = CType(resources.GetObject("PicTarefa.Image"), System.Drawing.Image)
    Me.PicTarefa.Location = New System.Drawing.Point(16, 20)
    Me.PicTarefa.Name = "PicTarefa"
    Me.PicTarefa.Size = New System.Drawing.Size(32, 32)
    Me.PicTarefa.TabIndex = 4
    Me.PicTarefa.TabStop = False
    '
    'RegOTTrfAlerta
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.Cancelar
    Me.ClientSize = New System.Drawing.Size(404, 203)
    Me.Controls.Add(Me.PicTarefa)
    Me.Controls.Add(Me.GBTarefa)
    Me.Controls.Add(Me.Cancelar)
    Me.Controls.Add(Me.OK)
    Me.Controls.Add(Me.LBTarefa)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RegOTTrfAlerta"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Preparações Pendentes"
    Me.GBTarefa.ResumeLayout(False)
    Me.GBTarefa.PerformLayout()
    CType(Me.PicTarefa, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents LBTarefa As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents CBTarefaRealizadasNOK As System.Windows.Forms.ComboBox
    Friend WithEvents CBTarefaNaoRealizadas As System.Windows.Forms.ComboBox
    Friend WithEvents LBTarefaRealizadasNOK As System.Windows.Forms.Label
    Friend WithEvents LBTarefaNaoRealizadas As System.Windows.Forms.Label
    Friend WithEvents GBTarefa As System.Windows.Forms.GroupBox
    Friend WithEvents PicTarefa As System.Windows.Forms.PictureBox
End Class
