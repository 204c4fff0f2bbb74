<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegEncCusto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEncCusto))
        Me.Registo = New System.Windows.Forms.Label
        Me.Aplicar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.PctCusto = New System.Windows.Forms.TextBox
        Me.LBPctCusto = New System.Windows.Forms.Label
        Me.LBDscCusto = New System.Windows.Forms.Label
        Me.VlrCusto = New System.Windows.Forms.TextBox
        Me.LBVlrCusto = New System.Windows.Forms.Label
        Me.SubTotArtigos = New System.Windows.Forms.Label
        Me.LBSubTotArtigo = New System.Windows.Forms.Label
        Me.SubTotOutros = New System.Windows.Forms.Label
        Me.LBSubTotOutros = New System.Windows.Forms.Label
        Me.SubTotal = New System.Windows.Forms.Label
        Me.LBSubTotal = New System.Windows.Forms.Label
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.DscCusto = New WindowsControl.CoolTextBox
        Me.LBItem = New System.Windows.Forms.Label
        Me.Item = New System.Windows.Forms.Label
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 138)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(557, 138)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(395, 138)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(476, 138)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 138)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 138)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 138)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 138)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'PctCusto
        '
        Me.PctCusto.Location = New System.Drawing.Point(506, 80)
        Me.PctCusto.MaxLength = 10
        Me.PctCusto.Name = "PctCusto"
        Me.PctCusto.Size = New System.Drawing.Size(100, 20)
        Me.PctCusto.TabIndex = 13
        Me.PctCusto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPctCusto
        '
        Me.LBPctCusto.AutoSize = True
        Me.LBPctCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPctCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBPctCusto.Location = New System.Drawing.Point(503, 65)
        Me.LBPctCusto.Name = "LBPctCusto"
        Me.LBPctCusto.Size = New System.Drawing.Size(64, 13)
        Me.LBPctCusto.TabIndex = 12
        Me.LBPctCusto.Text = "Custo (%):"
        '
        'LBDscCusto
        '
        Me.LBDscCusto.AutoSize = True
        Me.LBDscCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscCusto.Location = New System.Drawing.Point(133, 20)
        Me.LBDscCusto.Name = "LBDscCusto"
        Me.LBDscCusto.Size = New System.Drawing.Size(68, 13)
        Me.LBDscCusto.TabIndex = 2
        Me.LBDscCusto.Text = "Descrição:"
        '
        'VlrCusto
        '
        Me.VlrCusto.Location = New System.Drawing.Point(386, 80)
        Me.VlrCusto.MaxLength = 15
        Me.VlrCusto.Name = "VlrCusto"
        Me.VlrCusto.Size = New System.Drawing.Size(100, 20)
        Me.VlrCusto.TabIndex = 11
        Me.VlrCusto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBVlrCusto
        '
        Me.LBVlrCusto.AutoSize = True
        Me.LBVlrCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBVlrCusto.Location = New System.Drawing.Point(383, 64)
        Me.LBVlrCusto.Name = "LBVlrCusto"
        Me.LBVlrCusto.Size = New System.Drawing.Size(43, 13)
        Me.LBVlrCusto.TabIndex = 10
        Me.LBVlrCusto.Text = "Custo:"
        '
        'SubTotArtigos
        '
        Me.SubTotArtigos.Location = New System.Drawing.Point(16, 80)
        Me.SubTotArtigos.Name = "SubTotArtigos"
        Me.SubTotArtigos.Size = New System.Drawing.Size(100, 20)
        Me.SubTotArtigos.TabIndex = 5
        Me.SubTotArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBSubTotArtigo
        '
        Me.LBSubTotArtigo.AutoSize = True
        Me.LBSubTotArtigo.Location = New System.Drawing.Point(13, 64)
        Me.LBSubTotArtigo.Name = "LBSubTotArtigo"
        Me.LBSubTotArtigo.Size = New System.Drawing.Size(84, 13)
        Me.LBSubTotArtigo.TabIndex = 4
        Me.LBSubTotArtigo.Text = "Subtotal Artigos:"
        '
        'SubTotOutros
        '
        Me.SubTotOutros.Location = New System.Drawing.Point(136, 80)
        Me.SubTotOutros.Name = "SubTotOutros"
        Me.SubTotOutros.Size = New System.Drawing.Size(100, 20)
        Me.SubTotOutros.TabIndex = 7
        Me.SubTotOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBSubTotOutros
        '
        Me.LBSubTotOutros.AutoSize = True
        Me.LBSubTotOutros.Location = New System.Drawing.Point(133, 64)
        Me.LBSubTotOutros.Name = "LBSubTotOutros"
        Me.LBSubTotOutros.Size = New System.Drawing.Size(83, 13)
        Me.LBSubTotOutros.TabIndex = 6
        Me.LBSubTotOutros.Text = "Subtotal Outros:"
        '
        'SubTotal
        '
        Me.SubTotal.Location = New System.Drawing.Point(256, 80)
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.Size = New System.Drawing.Size(100, 20)
        Me.SubTotal.TabIndex = 9
        Me.SubTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBSubTotal
        '
        Me.LBSubTotal.AutoSize = True
        Me.LBSubTotal.Location = New System.Drawing.Point(253, 64)
        Me.LBSubTotal.Name = "LBSubTotal"
        Me.LBSubTotal.Size = New System.Drawing.Size(49, 13)
        Me.LBSubTotal.TabIndex = 8
        Me.LBSubTotal.Text = "Subtotal:"
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.DscCusto)
        Me.GB1.Controls.Add(Me.LBItem)
        Me.GB1.Controls.Add(Me.Item)
        Me.GB1.Controls.Add(Me.LBSubTotal)
        Me.GB1.Controls.Add(Me.SubTotal)
        Me.GB1.Controls.Add(Me.LBSubTotOutros)
        Me.GB1.Controls.Add(Me.SubTotOutros)
        Me.GB1.Controls.Add(Me.LBSubTotArtigo)
        Me.GB1.Controls.Add(Me.SubTotArtigos)
        Me.GB1.Controls.Add(Me.LBVlrCusto)
        Me.GB1.Controls.Add(Me.VlrCusto)
        Me.GB1.Controls.Add(Me.LBDscCusto)
        Me.GB1.Controls.Add(Me.LBPctCusto)
        Me.GB1.Controls.Add(Me.PctCusto)
        Me.GB1.Location = New System.Drawing.Point(12, 12)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(620, 120)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'DscCusto
        '
        Me.DscCusto.BackColor = System.Drawing.SystemColors.Window
        Me.DscCusto.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.DscCusto.Location = New System.Drawing.Point(136, 36)
        Me.DscCusto.MaxLength = 75
        Me.DscCusto.Name = "DscCusto"
        Me.DscCusto.Padding = New System.Windows.Forms.Padding(4)
        Me.DscCusto.PopupWidth = 471
        Me.DscCusto.SelectedItemBackColor = System.Drawing.SystemColors.Highlight
        Me.DscCusto.SelectedItemForeColor = System.Drawing.SystemColors.HighlightText
        Me.DscCusto.Size = New System.Drawing.Size(470, 21)
        Me.DscCusto.TabIndex = 3
        '
        'LBItem
        '
        Me.LBItem.AutoSize = True
        Me.LBItem.Location = New System.Drawing.Point(13, 20)
        Me.LBItem.Name = "LBItem"
        Me.LBItem.Size = New System.Drawing.Size(30, 13)
        Me.LBItem.TabIndex = 0
        Me.LBItem.Text = "Item:"
        '
        'Item
        '
        Me.Item.Location = New System.Drawing.Point(16, 36)
        Me.Item.Name = "Item"
        Me.Item.Size = New System.Drawing.Size(100, 20)
        Me.Item.TabIndex = 1
        Me.Item.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RegEncCusto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(644, 172)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEncCusto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Despesa / Desconto Adicional"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents PctCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBPctCusto As System.Windows.Forms.Label
    Friend WithEvents LBDscCusto As System.Windows.Forms.Label
    Friend WithEvents VlrCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBVlrCusto As System.Windows.Forms.Label
    Friend WithEvents SubTotArtigos As System.Windows.Forms.Label
    Friend WithEvents LBSubTotArtigo As System.Windows.Forms.Label
    Friend WithEvents SubTotOutros As System.Windows.Forms.Label
    Friend WithEvents LBSubTotOutros As System.Windows.Forms.Label
    Friend WithEvents SubTotal As System.Windows.Forms.Label
    Friend WithEvents LBSubTotal As System.Windows.Forms.Label
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBItem As System.Windows.Forms.Label
    Friend WithEvents Item As System.Windows.Forms.Label
    Friend WithEvents DscCusto As WindowsControl.CoolTextBox
End Class
