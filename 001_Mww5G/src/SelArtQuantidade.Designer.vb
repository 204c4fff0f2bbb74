Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelArtQuantidade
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
        Me.GBSelArtQuantidade = New System.Windows.Forms.GroupBox()
        Me.QtdUtilizador = New System.Windows.Forms.TextBox()
        Me.OpUtilizador = New System.Windows.Forms.RadioButton()
        Me.OpArmazem = New System.Windows.Forms.RadioButton()
        Me.OpPedido = New System.Windows.Forms.RadioButton()
        Me.LBQuantidade = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.GBSelArtQuantidade.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBSelArtQuantidade
        '
        Me.GBSelArtQuantidade.Controls.Add(Me.LVArtigos)
        Me.GBSelArtQuantidade.Controls.Add(Me.QtdUtilizador)
        Me.GBSelArtQuantidade.Controls.Add(Me.OpUtilizador)
        Me.GBSelArtQuantidade.Controls.Add(Me.OpArmazem)
        Me.GBSelArtQuantidade.Controls.Add(Me.OpPedido)
        Me.GBSelArtQuantidade.Controls.Add(Me.LBQuantidade)
        Me.GBSelArtQuantidade.Location = New System.Drawing.Point(10, 10)
        Me.GBSelArtQuantidade.Name = "GBSelArtQuantidade"
        Me.GBSelArtQuantidade.Size = New System.Drawing.Size(583, 494)
        Me.GBSelArtQuantidade.TabIndex = 0
        Me.GBSelArtQuantidade.TabStop = False
        '
        'QtdUtilizador
        '
        Me.QtdUtilizador.Location = New System.Drawing.Point(478, 105)
        Me.QtdUtilizador.MaxLength = 7
        Me.QtdUtilizador.Name = "QtdUtilizador"
        Me.QtdUtilizador.Size = New System.Drawing.Size(90, 20)
        Me.QtdUtilizador.TabIndex = 4
        Me.QtdUtilizador.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OpUtilizador
        '
        Me.OpUtilizador.AutoSize = True
        Me.OpUtilizador.Location = New System.Drawing.Point(30, 108)
        Me.OpUtilizador.Name = "OpUtilizador"
        Me.OpUtilizador.Size = New System.Drawing.Size(54, 17)
        Me.OpUtilizador.TabIndex = 3
        Me.OpUtilizador.TabStop = True
        Me.OpUtilizador.Text = "Outra:"
        Me.OpUtilizador.UseVisualStyleBackColor = True
        '
        'OpArmazem
        '
        Me.OpArmazem.AutoSize = True
        Me.OpArmazem.Location = New System.Drawing.Point(30, 83)
        Me.OpArmazem.Name = "OpArmazem"
        Me.OpArmazem.Size = New System.Drawing.Size(404, 17)
        Me.OpArmazem.TabIndex = 2
        Me.OpArmazem.TabStop = True
        Me.OpArmazem.Text = "Quantidade Requisitada Pedido Armazém menos Total Existências em Armazém:"
        Me.OpArmazem.UseVisualStyleBackColor = True
        '
        'OpPedido
        '
        Me.OpPedido.AutoSize = True
        Me.OpPedido.Location = New System.Drawing.Point(30, 58)
        Me.OpPedido.Name = "OpPedido"
        Me.OpPedido.Size = New System.Drawing.Size(224, 17)
        Me.OpPedido.TabIndex = 1
        Me.OpPedido.TabStop = True
        Me.OpPedido.Text = "Quantidade Requisitada Pedido Armazém:"
        Me.OpPedido.UseVisualStyleBackColor = True
        '
        'LBQuantidade
        '
        Me.LBQuantidade.AutoSize = True
        Me.LBQuantidade.Location = New System.Drawing.Point(12, 30)
        Me.LBQuantidade.Name = "LBQuantidade"
        Me.LBQuantidade.Size = New System.Drawing.Size(229, 13)
        Me.LBQuantidade.TabIndex = 0
        Me.LBQuantidade.Text = "Seleccionar a Quantiade Artigo a Encomendar:"
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(518, 510)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(437, 510)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'LVArtigos
        '
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(12, 140)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.Size = New System.Drawing.Size(556, 334)
        Me.LVArtigos.TabIndex = 5
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'SelArtQuantidade
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(604, 541)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GBSelArtQuantidade)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelArtQuantidade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seleccionar Quantidade Artigo Encomendar"
        Me.GBSelArtQuantidade.ResumeLayout(False)
        Me.GBSelArtQuantidade.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBSelArtQuantidade As GroupBox
    Friend WithEvents QtdUtilizador As TextBox
    Friend WithEvents OpUtilizador As RadioButton
    Friend WithEvents OpArmazem As RadioButton
    Friend WithEvents OpPedido As RadioButton
    Friend WithEvents LBQuantidade As Label
    Friend WithEvents Cancelar As Button
    Friend WithEvents OK As Button
    Friend WithEvents LVArtigos As ListViewMWW
End Class
