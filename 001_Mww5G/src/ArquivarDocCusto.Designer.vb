<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArquivarDocCusto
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
        Me.GBDocArquivar = New System.Windows.Forms.GroupBox()
        Me.OpData = New System.Windows.Forms.RadioButton()
        Me.OpSel = New System.Windows.Forms.RadioButton()
        Me.DataDoc = New WindowsControl.DateControl()
        Me.OpTodos = New System.Windows.Forms.RadioButton()
        Me.OpUm = New System.Windows.Forms.RadioButton()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GBDocArquivar.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBDocArquivar
        '
        Me.GBDocArquivar.Controls.Add(Me.OpData)
        Me.GBDocArquivar.Controls.Add(Me.OpSel)
        Me.GBDocArquivar.Controls.Add(Me.DataDoc)
        Me.GBDocArquivar.Controls.Add(Me.OpTodos)
        Me.GBDocArquivar.Controls.Add(Me.OpUm)
        Me.GBDocArquivar.Location = New System.Drawing.Point(12, 12)
        Me.GBDocArquivar.Name = "GBDocArquivar"
        Me.GBDocArquivar.Size = New System.Drawing.Size(432, 132)
        Me.GBDocArquivar.TabIndex = 0
        Me.GBDocArquivar.TabStop = False
        '
        'OpData
        '
        Me.OpData.AutoSize = True
        Me.OpData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpData.Location = New System.Drawing.Point(18, 95)
        Me.OpData.Name = "OpData"
        Me.OpData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OpData.Size = New System.Drawing.Size(213, 17)
        Me.OpData.TabIndex = 3
        Me.OpData.TabStop = True
        Me.OpData.Text = "Arquivar Documentos Custo até à Data:"
        Me.OpData.UseVisualStyleBackColor = True
        '
        'OpSel
        '
        Me.OpSel.AutoEllipsis = True
        Me.OpSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpSel.ForeColor = System.Drawing.Color.RoyalBlue
        Me.OpSel.Location = New System.Drawing.Point(18, 45)
        Me.OpSel.Name = "OpSel"
        Me.OpSel.Size = New System.Drawing.Size(390, 17)
        Me.OpSel.TabIndex = 1
        Me.OpSel.TabStop = True
        Me.OpSel.Text = "OpSelDocumento"
        Me.OpSel.UseVisualStyleBackColor = True
        '
        'DataDoc
        '
        Me.DataDoc.DateValue = ""
        Me.DataDoc.Location = New System.Drawing.Point(237, 94)
        Me.DataDoc.Name = "DataDoc"
        Me.DataDoc.ReadOnlyDate = False
        Me.DataDoc.Size = New System.Drawing.Size(90, 20)
        Me.DataDoc.TabIndex = 4
        '
        'OpTodos
        '
        Me.OpTodos.AutoEllipsis = True
        Me.OpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTodos.Location = New System.Drawing.Point(18, 70)
        Me.OpTodos.Name = "OpTodos"
        Me.OpTodos.Size = New System.Drawing.Size(390, 17)
        Me.OpTodos.TabIndex = 2
        Me.OpTodos.TabStop = True
        Me.OpTodos.Text = "OpTodosDocumento"
        Me.OpTodos.UseVisualStyleBackColor = True
        '
        'OpUm
        '
        Me.OpUm.AutoEllipsis = True
        Me.OpUm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpUm.ForeColor = System.Drawing.Color.DarkBlue
        Me.OpUm.Location = New System.Drawing.Point(18, 20)
        Me.OpUm.Name = "OpUm"
        Me.OpUm.Size = New System.Drawing.Size(390, 17)
        Me.OpUm.TabIndex = 0
        Me.OpUm.TabStop = True
        Me.OpUm.Text = "OpUmDocumento"
        Me.OpUm.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(369, 150)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(288, 150)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'ArquivarDocCusto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(456, 182)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GBDocArquivar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ArquivarDocCusto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Arquivar Documentos Custo"
        Me.GBDocArquivar.ResumeLayout(False)
        Me.GBDocArquivar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDocArquivar As System.Windows.Forms.GroupBox
    Friend WithEvents DataDoc As WindowsControl.DateControl
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents OpTodos As System.Windows.Forms.RadioButton
    Friend WithEvents OpUm As System.Windows.Forms.RadioButton
    Friend WithEvents OpSel As System.Windows.Forms.RadioButton
    Friend WithEvents OpData As System.Windows.Forms.RadioButton
End Class
