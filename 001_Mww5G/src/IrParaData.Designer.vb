<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IrParaData
  Inherits System.Windows.Forms.Form

  'Descartar substituições de formulário para limpar a lista de componentes.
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
    Me.GBIrParaData = New System.Windows.Forms.GroupBox
    Me.CBModoVis = New System.Windows.Forms.ComboBox
    Me.LBModoVis = New System.Windows.Forms.Label
    Me.Data = New WindowsControl.DateControl
    Me.LBData = New System.Windows.Forms.Label
    Me.OK = New System.Windows.Forms.Button
    Me.Cancelar = New System.Windows.Forms.Button
    Me.GBIrParaData.SuspendLayout()
    Me.SuspendLayout()
    '
    'GBIrParaData
    '
    Me.GBIrParaData.Controls.Add(Me.CBModoVis)
    Me.GBIrParaData.Controls.Add(Me.LBModoVis)
    Me.GBIrParaData.Controls.Add(Me.Data)
    Me.GBIrParaData.Controls.Add(Me.LBData)
    Me.GBIrParaData.Location = New System.Drawing.Point(10, 10)
    Me.GBIrParaData.Name = "GBIrParaData"
    Me.GBIrParaData.Size = New System.Drawing.Size(235, 90)
    Me.GBIrParaData.TabIndex = 0
    Me.GBIrParaData.TabStop = False
    '
    'CBModoVis
    '
    Me.CBModoVis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBModoVis.FormattingEnabled = True
    Me.CBModoVis.Location = New System.Drawing.Point(135, 52)
    Me.CBModoVis.Name = "CBModoVis"
    Me.CBModoVis.Size = New System.Drawing.Size(85, 21)
    Me.CBModoVis.TabIndex = 3
    '
    'LBModoVis
    '
    Me.LBModoVis.AutoSize = True
    Me.LBModoVis.Location = New System.Drawing.Point(16, 55)
    Me.LBModoVis.Name = "LBModoVis"
    Me.LBModoVis.Size = New System.Drawing.Size(99, 13)
    Me.LBModoVis.TabIndex = 2
    Me.LBModoVis.Text = "Modo Visualização:"
    '
    'Data
    '
    Me.Data.DateValue = ""
    Me.Data.Location = New System.Drawing.Point(135, 22)
    Me.Data.Name = "Data"
    Me.Data.ReadOnlyDate = False
    Me.Data.Size = New System.Drawing.Size(85, 20)
    Me.Data.TabIndex = 1
    '
    'LBData
    '
    Me.LBData.AutoSize = True
    Me.LBData.Location = New System.Drawing.Point(16, 25)
    Me.LBData.Name = "LBData"
    Me.LBData.Size = New System.Drawing.Size(33, 13)
    Me.LBData.TabIndex = 0
    Me.LBData.Text = "Data:"
    '
    'OK
    '
    Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK.Location = New System.Drawing.Point(89, 106)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 1
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Cancelar.Location = New System.Drawing.Point(170, 106)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 2
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'IrParaData
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Cancelar
    Me.ClientSize = New System.Drawing.Size(256, 138)
    Me.Controls.Add(Me.OK)
    Me.Controls.Add(Me.Cancelar)
    Me.Controls.Add(Me.GBIrParaData)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "IrParaData"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Ir Para Data"
    Me.GBIrParaData.ResumeLayout(False)
    Me.GBIrParaData.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GBIrParaData As System.Windows.Forms.GroupBox
  Friend WithEvents CBModoVis As System.Windows.Forms.ComboBox
  Friend WithEvents LBModoVis As System.Windows.Forms.Label
  Friend WithEvents Data As WindowsControl.DateControl
  Friend WithEvents LBData As System.Windows.Forms.Label
  Friend WithEvents OK As System.Windows.Forms.Button
  Friend WithEvents Cancelar As System.Windows.Forms.Button
End Class
