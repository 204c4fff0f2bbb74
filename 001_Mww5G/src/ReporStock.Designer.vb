<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReporStock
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
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GBReporStock = New System.Windows.Forms.GroupBox()
        Me.OpSel = New System.Windows.Forms.RadioButton()
        Me.OpTodos = New System.Windows.Forms.RadioButton()
        Me.OpUm = New System.Windows.Forms.RadioButton()
        Me.LBReqCompra = New System.Windows.Forms.Label()
        Me.GBReporStock.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(478, 148)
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
        Me.OK.Location = New System.Drawing.Point(397, 148)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'GBReporStock
        '
        Me.GBReporStock.BackColor = System.Drawing.SystemColors.Control
        Me.GBReporStock.Controls.Add(Me.LBReqCompra)
        Me.GBReporStock.Controls.Add(Me.OpSel)
        Me.GBReporStock.Controls.Add(Me.OpTodos)
        Me.GBReporStock.Controls.Add(Me.OpUm)
        Me.GBReporStock.Location = New System.Drawing.Point(10, 10)
        Me.GBReporStock.Name = "GBReporStock"
        Me.GBReporStock.Size = New System.Drawing.Size(543, 132)
        Me.GBReporStock.TabIndex = 0
        Me.GBReporStock.TabStop = False
        '
        'OpSel
        '
        Me.OpSel.AutoEllipsis = True
        Me.OpSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpSel.ForeColor = System.Drawing.Color.RoyalBlue
        Me.OpSel.Location = New System.Drawing.Point(30, 75)
        Me.OpSel.Name = "OpSel"
        Me.OpSel.Size = New System.Drawing.Size(480, 17)
        Me.OpSel.TabIndex = 2
        Me.OpSel.TabStop = True
        Me.OpSel.Text = "OpSel"
        Me.OpSel.UseVisualStyleBackColor = True
        '
        'OpTodos
        '
        Me.OpTodos.AutoEllipsis = True
        Me.OpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTodos.Location = New System.Drawing.Point(30, 100)
        Me.OpTodos.Name = "OpTodos"
        Me.OpTodos.Size = New System.Drawing.Size(480, 17)
        Me.OpTodos.TabIndex = 3
        Me.OpTodos.TabStop = True
        Me.OpTodos.Text = "OpTodos"
        Me.OpTodos.UseVisualStyleBackColor = True
        '
        'OpUm
        '
        Me.OpUm.AutoEllipsis = True
        Me.OpUm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpUm.ForeColor = System.Drawing.Color.DarkBlue
        Me.OpUm.Location = New System.Drawing.Point(30, 50)
        Me.OpUm.Name = "OpUm"
        Me.OpUm.Size = New System.Drawing.Size(480, 17)
        Me.OpUm.TabIndex = 1
        Me.OpUm.TabStop = True
        Me.OpUm.Text = "OpUm"
        Me.OpUm.UseVisualStyleBackColor = True
        '
        'LBReqCompra
        '
        Me.LBReqCompra.AutoSize = True
        Me.LBReqCompra.Location = New System.Drawing.Point(12, 20)
        Me.LBReqCompra.Name = "LBReqCompra"
        Me.LBReqCompra.Size = New System.Drawing.Size(269, 13)
        Me.LBReqCompra.TabIndex = 0
        Me.LBReqCompra.Text = "Criar Pedido Compra de acordo com Níveis Stock para:"
        '
        'ReporStock
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(564, 180)
        Me.Controls.Add(Me.GBReporStock)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReporStock"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reposição Stock"
        Me.GBReporStock.ResumeLayout(False)
        Me.GBReporStock.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents GBReporStock As System.Windows.Forms.GroupBox
    Friend WithEvents OpSel As System.Windows.Forms.RadioButton
    Friend WithEvents OpTodos As System.Windows.Forms.RadioButton
    Friend WithEvents OpUm As System.Windows.Forms.RadioButton
    Friend WithEvents LBReqCompra As System.Windows.Forms.Label
End Class
