<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpressOpiniao
    Inherits System.Windows.Forms.Form

    'Form substitui o Dispose para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExpressOpiniao))
        Me.PnlOpiniao = New System.Windows.Forms.Panel()
        Me.PicOpiniao = New System.Windows.Forms.PictureBox()
        Me.LinkOpiniao = New System.Windows.Forms.LinkLabel()
        Me.LBOpiniao = New System.Windows.Forms.Label()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.PnlOpiniao.SuspendLayout()
        CType(Me.PicOpiniao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlOpiniao
        '
        Me.PnlOpiniao.BackColor = System.Drawing.Color.White
        Me.PnlOpiniao.Controls.Add(Me.PicOpiniao)
        Me.PnlOpiniao.Controls.Add(Me.LinkOpiniao)
        Me.PnlOpiniao.Controls.Add(Me.LBOpiniao)
        Me.PnlOpiniao.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlOpiniao.Location = New System.Drawing.Point(0, 0)
        Me.PnlOpiniao.Name = "PnlOpiniao"
        Me.PnlOpiniao.Size = New System.Drawing.Size(494, 90)
        Me.PnlOpiniao.TabIndex = 0
        '
        'PicOpiniao
        '
        Me.PicOpiniao.Image = CType(resources.GetObject("PicOpiniao.Image"), System.Drawing.Image)
        Me.PicOpiniao.Location = New System.Drawing.Point(16, 20)
        Me.PicOpiniao.Name = "PicOpiniao"
        Me.PicOpiniao.Size = New System.Drawing.Size(48, 48)
        Me.PicOpiniao.TabIndex = 2
        Me.PicOpiniao.TabStop = False
        '
        'LinkOpiniao
        '
        Me.LinkOpiniao.AutoSize = True
        Me.LinkOpiniao.Location = New System.Drawing.Point(330, 44)
        Me.LinkOpiniao.Name = "LinkOpiniao"
        Me.LinkOpiniao.Size = New System.Drawing.Size(120, 13)
        Me.LinkOpiniao.TabIndex = 1
        Me.LinkOpiniao.TabStop = True
        Me.LinkOpiniao.Text = "Review for TorneLin"
        '
        'LBOpiniao
        '
        Me.LBOpiniao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOpiniao.Location = New System.Drawing.Point(70, 28)
        Me.LBOpiniao.Name = "LBOpiniao"
        Me.LBOpiniao.Size = New System.Drawing.Size(390, 35)
        Me.LBOpiniao.TabIndex = 0
        Me.LBOpiniao.Text = "Thank you for using TorneLin Express. We would love to learn more about your opi" &
    "nion. Please leave your review at:"
        '
        'Fechar
        '
        Me.Fechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fechar.Location = New System.Drawing.Point(392, 100)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(90, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Ask me later"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'ExpressOpiniao
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(494, 134)
        Me.ControlBox = False
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.PnlOpiniao)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExpressOpiniao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TorneLin Express"
        Me.PnlOpiniao.ResumeLayout(False)
        Me.PnlOpiniao.PerformLayout()
        CType(Me.PicOpiniao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlOpiniao As Panel
    Friend WithEvents LBOpiniao As Label
    Friend WithEvents Fechar As Button
    Friend WithEvents LinkOpiniao As LinkLabel
    Friend WithEvents PicOpiniao As PictureBox
End Class
