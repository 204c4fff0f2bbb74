<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegGuiaTransporteItem
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegGuiaTransporteItem))
    Me.GB1 = New System.Windows.Forms.GroupBox()
    Me.Item = New System.Windows.Forms.Button()
    Me.LBQuantidade = New System.Windows.Forms.Label()
    Me.Quantidade = New System.Windows.Forms.TextBox()
    Me.CodItem = New System.Windows.Forms.TextBox()
    Me.MoveFirst = New System.Windows.Forms.Button()
    Me.MoveLast = New System.Windows.Forms.Button()
    Me.MovePrevious = New System.Windows.Forms.Button()
    Me.Aplicar = New System.Windows.Forms.Button()
    Me.MoveNext = New System.Windows.Forms.Button()
    Me.OK = New System.Windows.Forms.Button()
    Me.Registo = New System.Windows.Forms.Label()
    Me.Cancelar = New System.Windows.Forms.Button()
    Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.GB1.SuspendLayout()
    Me.SuspendLayout()
    '
    'GB1
    '
    Me.GB1.Controls.Add(Me.Item)
    Me.GB1.Controls.Add(Me.LBQuantidade)
    Me.GB1.Controls.Add(Me.Quantidade)
    Me.GB1.Controls.Add(Me.CodItem)
    Me.GB1.Location = New System.Drawing.Point(10, 10)
    Me.GB1.Name = "GB1"
    Me.GB1.Size = New System.Drawing.Size(596, 80)
    Me.GB1.TabIndex = 0
    Me.GB1.TabStop = False
    '
    'Item
    '
    Me.Item.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Item.ForeColor = System.Drawing.Color.Brown
    Me.Item.Location = New System.Drawing.Point(18, 38)
    Me.Item.Name = "Item"
    Me.Item.Size = New System.Drawing.Size(90, 23)
    Me.Item.TabIndex = 0
    Me.Item.UseVisualStyleBackColor = True
    '
    'LBQuantidade
    '
    Me.LBQuantidade.AutoSize = True
    Me.LBQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBQuantidade.ForeColor = System.Drawing.Color.Brown
    Me.LBQuantidade.Location = New System.Drawing.Point(477, 25)
    Me.LBQuantidade.Name = "LBQuantidade"
    Me.LBQuantidade.Size = New System.Drawing.Size(76, 13)
    Me.LBQuantidade.TabIndex = 2
    Me.LBQuantidade.Text = "Quantidade:"
    '
    'Quantidade
    '
    Me.Quantidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.Quantidade.Location = New System.Drawing.Point(480, 40)
    Me.Quantidade.MaxLength = 20
    Me.Quantidade.Name = "Quantidade"
    Me.Quantidade.Size = New System.Drawing.Size(100, 20)
    Me.Quantidade.TabIndex = 3
    Me.Quantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'CodItem
    '
    Me.CodItem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodItem.Location = New System.Drawing.Point(120, 40)
    Me.CodItem.MaxLength = 30
    Me.CodItem.Name = "CodItem"
    Me.CodItem.Size = New System.Drawing.Size(350, 20)
    Me.CodItem.TabIndex = 1
    '
    'MoveFirst
    '
    Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
    Me.MoveFirst.Location = New System.Drawing.Point(10, 96)
    Me.MoveFirst.Name = "MoveFirst"
    Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
    Me.MoveFirst.TabIndex = 1
    Me.MoveFirst.UseVisualStyleBackColor = True
    '
    'MoveLast
    '
    Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
    Me.MoveLast.Location = New System.Drawing.Point(199, 96)
    Me.MoveLast.Name = "MoveLast"
    Me.MoveLast.Size = New System.Drawing.Size(25, 23)
    Me.MoveLast.TabIndex = 5
    Me.MoveLast.UseVisualStyleBackColor = True
    '
    'MovePrevious
    '
    Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
    Me.MovePrevious.Location = New System.Drawing.Point(41, 96)
    Me.MovePrevious.Name = "MovePrevious"
    Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
    Me.MovePrevious.TabIndex = 2
    Me.MovePrevious.UseVisualStyleBackColor = True
    '
    'Aplicar
    '
    Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Aplicar.Location = New System.Drawing.Point(531, 96)
    Me.Aplicar.Name = "Aplicar"
    Me.Aplicar.Size = New System.Drawing.Size(75, 23)
    Me.Aplicar.TabIndex = 8
    Me.Aplicar.Text = "Aplicar"
    Me.Aplicar.UseVisualStyleBackColor = True
    '
    'MoveNext
    '
    Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
    Me.MoveNext.Location = New System.Drawing.Point(168, 96)
    Me.MoveNext.Name = "MoveNext"
    Me.MoveNext.Size = New System.Drawing.Size(25, 23)
    Me.MoveNext.TabIndex = 4
    Me.MoveNext.UseVisualStyleBackColor = True
    '
    'OK
    '
    Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK.Location = New System.Drawing.Point(369, 96)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 6
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'Registo
    '
    Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Registo.Location = New System.Drawing.Point(72, 96)
    Me.Registo.Name = "Registo"
    Me.Registo.Size = New System.Drawing.Size(90, 23)
    Me.Registo.TabIndex = 3
    Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Cancelar.Location = New System.Drawing.Point(450, 96)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 7
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'RegGuiaTransporteItem
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Cancelar
    Me.ClientSize = New System.Drawing.Size(618, 128)
    Me.Controls.Add(Me.MoveFirst)
    Me.Controls.Add(Me.MoveLast)
    Me.Controls.Add(Me.MovePrevious)
    Me.Controls.Add(Me.Aplicar)
    Me.Controls.Add(Me.MoveNext)
    Me.Controls.Add(Me.OK)
    Me.Controls.Add(Me.Registo)
    Me.Controls.Add(Me.Cancelar)
    Me.Controls.Add(Me.GB1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RegGuiaTransporteItem"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.GB1.ResumeLayout(False)
    Me.GB1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents GB1 As System.Windows.Forms.GroupBox
  Friend WithEvents CodItem As System.Windows.Forms.TextBox
  Friend WithEvents MoveFirst As System.Windows.Forms.Button
  Friend WithEvents MoveLast As System.Windows.Forms.Button
  Friend WithEvents MovePrevious As System.Windows.Forms.Button
  Friend WithEvents Aplicar As System.Windows.Forms.Button
  Friend WithEvents MoveNext As System.Windows.Forms.Button
  Friend WithEvents OK As System.Windows.Forms.Button
  Friend WithEvents Registo As System.Windows.Forms.Label
  Friend WithEvents Cancelar As System.Windows.Forms.Button
  Friend WithEvents Quantidade As System.Windows.Forms.TextBox
  Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
  Friend WithEvents LBQuantidade As Label
  Friend WithEvents Item As Button
End Class
