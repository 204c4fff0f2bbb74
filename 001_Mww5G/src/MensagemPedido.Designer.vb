<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MensagemPedido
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MensagemPedido))
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Enviar = New System.Windows.Forms.ToolStripButton()
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Responder = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mensagem = New System.Windows.Forms.TextBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Enviar
        '
        Me.Enviar.Image = CType(resources.GetObject("Enviar.Image"), System.Drawing.Image)
        Me.Enviar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Enviar.Name = "Enviar"
        Me.Enviar.Size = New System.Drawing.Size(67, 28)
        Me.Enviar.Text = "Enviar"
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Enviar, Me.Sep1, Me.Responder, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(584, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Responder
        '
        Me.Responder.Image = CType(resources.GetObject("Responder.Image"), System.Drawing.Image)
        Me.Responder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Responder.Name = "Responder"
        Me.Responder.Size = New System.Drawing.Size(91, 28)
        Me.Responder.Text = "Responder"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'Mensagem
        '
        Me.Mensagem.AcceptsReturn = True
        Me.Mensagem.AcceptsTab = True
        Me.Mensagem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mensagem.BackColor = System.Drawing.Color.White
        Me.Mensagem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mensagem.Location = New System.Drawing.Point(10, 40)
        Me.Mensagem.MaxLength = 65535
        Me.Mensagem.Multiline = True
        Me.Mensagem.Name = "Mensagem"
        Me.Mensagem.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Mensagem.Size = New System.Drawing.Size(562, 440)
        Me.Mensagem.TabIndex = 1
        '
        'MensagemPedido
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(584, 494)
        Me.Controls.Add(Me.Mensagem)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 532)
        Me.Name = "MensagemPedido"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mensagem"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Enviar As ToolStripButton
    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Mensagem As TextBox
    Friend WithEvents Responder As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
End Class
