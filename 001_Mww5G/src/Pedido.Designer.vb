<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pedido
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pedido))
        Me.GBPedido = New System.Windows.Forms.GroupBox
        Me.Hora = New WindowsControl.TimeControl
        Me.Solicitante = New WindowsControl.UserButtons.SplitButton
        Me.CMSolicitante = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FuncionarioMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContactoCliente = New System.Windows.Forms.ComboBox
        Me.ContactoSolicitante = New System.Windows.Forms.ComboBox
        Me.LBContactoCliente = New System.Windows.Forms.Label
        Me.LBContactoSolicitante = New System.Windows.Forms.Label
        Me.LBCliente = New System.Windows.Forms.Label
        Me.LBSolicitante = New System.Windows.Forms.Label
        Me.CodCliente = New System.Windows.Forms.TextBox
        Me.CodSolicitante = New System.Windows.Forms.TextBox
        Me.Cliente = New System.Windows.Forms.Button
        Me.LBDscPedido = New System.Windows.Forms.Label
        Me.DscPedido = New System.Windows.Forms.TextBox
        Me.LBUrgência = New System.Windows.Forms.Label
        Me.LBVia = New System.Windows.Forms.Label
        Me.Urgência = New System.Windows.Forms.ComboBox
        Me.Via = New System.Windows.Forms.ComboBox
        Me.LBData = New System.Windows.Forms.Label
        Me.Data = New WindowsControl.DateControl
        Me.LBNroPedido = New System.Windows.Forms.Label
        Me.NroPedido = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GBPedido.SuspendLayout()
        Me.CMSolicitante.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBPedido
        '
        Me.GBPedido.Controls.Add(Me.Hora)
        Me.GBPedido.Controls.Add(Me.Solicitante)
        Me.GBPedido.Controls.Add(Me.ContactoCliente)
        Me.GBPedido.Controls.Add(Me.ContactoSolicitante)
        Me.GBPedido.Controls.Add(Me.LBContactoCliente)
        Me.GBPedido.Controls.Add(Me.LBContactoSolicitante)
        Me.GBPedido.Controls.Add(Me.LBCliente)
        Me.GBPedido.Controls.Add(Me.LBSolicitante)
        Me.GBPedido.Controls.Add(Me.CodCliente)
        Me.GBPedido.Controls.Add(Me.CodSolicitante)
        Me.GBPedido.Controls.Add(Me.Cliente)
        Me.GBPedido.Controls.Add(Me.LBDscPedido)
        Me.GBPedido.Controls.Add(Me.DscPedido)
        Me.GBPedido.Controls.Add(Me.LBUrgência)
        Me.GBPedido.Controls.Add(Me.LBVia)
        Me.GBPedido.Controls.Add(Me.Urgência)
        Me.GBPedido.Controls.Add(Me.Via)
        Me.GBPedido.Controls.Add(Me.LBData)
        Me.GBPedido.Controls.Add(Me.Data)
        Me.GBPedido.Controls.Add(Me.LBNroPedido)
        Me.GBPedido.Controls.Add(Me.NroPedido)
        Me.GBPedido.Location = New System.Drawing.Point(10, 10)
        Me.GBPedido.Name = "GBPedido"
        Me.GBPedido.Size = New System.Drawing.Size(518, 230)
        Me.GBPedido.TabIndex = 0
        Me.GBPedido.TabStop = False
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(200, 32)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 4
        '
        'Solicitante
        '
        Me.Solicitante.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.Solicitante.ContextMenuStrip = Me.CMSolicitante
        Me.Solicitante.Location = New System.Drawing.Point(12, 150)
        Me.Solicitante.Name = "Solicitante"
        Me.Solicitante.Size = New System.Drawing.Size(90, 23)
        Me.Solicitante.TabIndex = 11
        Me.Solicitante.Text = "Funcionário"
        Me.Solicitante.UseVisualStyleBackColor = True
        '
        'CMSolicitante
        '
        Me.CMSolicitante.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FuncionarioMenuItem, Me.ClienteMenuItem})
        Me.CMSolicitante.Name = "ContextMenuStrip1"
        Me.CMSolicitante.Size = New System.Drawing.Size(138, 48)
        '
        'FuncionarioMenuItem
        '
        Me.FuncionarioMenuItem.Image = CType(resources.GetObject("FuncionarioMenuItem.Image"), System.Drawing.Image)
        Me.FuncionarioMenuItem.Name = "FuncionarioMenuItem"
        Me.FuncionarioMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.FuncionarioMenuItem.Text = "Funcionário"
        '
        'ClienteMenuItem
        '
        Me.ClienteMenuItem.Image = CType(resources.GetObject("ClienteMenuItem.Image"), System.Drawing.Image)
        Me.ClienteMenuItem.Name = "ClienteMenuItem"
        Me.ClienteMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ClienteMenuItem.Text = "Cliente"
        '
        'ContactoCliente
        '
        Me.ContactoCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContactoCliente.FormattingEnabled = True
        Me.ContactoCliente.Location = New System.Drawing.Point(356, 192)
        Me.ContactoCliente.Name = "ContactoCliente"
        Me.ContactoCliente.Size = New System.Drawing.Size(150, 21)
        Me.ContactoCliente.TabIndex = 20
        '
        'ContactoSolicitante
        '
        Me.ContactoSolicitante.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContactoSolicitante.FormattingEnabled = True
        Me.ContactoSolicitante.Location = New System.Drawing.Point(356, 152)
        Me.ContactoSolicitante.Name = "ContactoSolicitante"
        Me.ContactoSolicitante.Size = New System.Drawing.Size(150, 21)
        Me.ContactoSolicitante.TabIndex = 15
        '
        'LBContactoCliente
        '
        Me.LBContactoCliente.AutoSize = True
        Me.LBContactoCliente.Location = New System.Drawing.Point(353, 176)
        Me.LBContactoCliente.Name = "LBContactoCliente"
        Me.LBContactoCliente.Size = New System.Drawing.Size(53, 13)
        Me.LBContactoCliente.TabIndex = 19
        Me.LBContactoCliente.Text = "Contacto:"
        '
        'LBContactoSolicitante
        '
        Me.LBContactoSolicitante.AutoSize = True
        Me.LBContactoSolicitante.Location = New System.Drawing.Point(353, 136)
        Me.LBContactoSolicitante.Name = "LBContactoSolicitante"
        Me.LBContactoSolicitante.Size = New System.Drawing.Size(53, 13)
        Me.LBContactoSolicitante.TabIndex = 14
        Me.LBContactoSolicitante.Text = "Contacto:"
        '
        'LBCliente
        '
        Me.LBCliente.AutoSize = True
        Me.LBCliente.Location = New System.Drawing.Point(105, 176)
        Me.LBCliente.Name = "LBCliente"
        Me.LBCliente.Size = New System.Drawing.Size(42, 13)
        Me.LBCliente.TabIndex = 17
        Me.LBCliente.Text = "Cliente:"
        '
        'LBSolicitante
        '
        Me.LBSolicitante.AutoSize = True
        Me.LBSolicitante.Location = New System.Drawing.Point(105, 136)
        Me.LBSolicitante.Name = "LBSolicitante"
        Me.LBSolicitante.Size = New System.Drawing.Size(59, 13)
        Me.LBSolicitante.TabIndex = 12
        Me.LBSolicitante.Text = "Solicitante:"
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(108, 192)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(240, 20)
        Me.CodCliente.TabIndex = 18
        '
        'CodSolicitante
        '
        Me.CodSolicitante.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSolicitante.Location = New System.Drawing.Point(108, 152)
        Me.CodSolicitante.MaxLength = 10
        Me.CodSolicitante.Name = "CodSolicitante"
        Me.CodSolicitante.Size = New System.Drawing.Size(240, 20)
        Me.CodSolicitante.TabIndex = 13
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(12, 190)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(90, 23)
        Me.Cliente.TabIndex = 16
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'LBDscPedido
        '
        Me.LBDscPedido.AutoSize = True
        Me.LBDscPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscPedido.ForeColor = System.Drawing.Color.Brown
        Me.LBDscPedido.Location = New System.Drawing.Point(9, 56)
        Me.LBDscPedido.Name = "LBDscPedido"
        Me.LBDscPedido.Size = New System.Drawing.Size(111, 13)
        Me.LBDscPedido.TabIndex = 9
        Me.LBDscPedido.Text = "Descrição Pedido:"
        '
        'DscPedido
        '
        Me.DscPedido.Location = New System.Drawing.Point(12, 72)
        Me.DscPedido.MaxLength = 255
        Me.DscPedido.Multiline = True
        Me.DscPedido.Name = "DscPedido"
        Me.DscPedido.Size = New System.Drawing.Size(494, 60)
        Me.DscPedido.TabIndex = 10
        '
        'LBUrgência
        '
        Me.LBUrgência.AutoSize = True
        Me.LBUrgência.Location = New System.Drawing.Point(383, 16)
        Me.LBUrgência.Name = "LBUrgência"
        Me.LBUrgência.Size = New System.Drawing.Size(79, 13)
        Me.LBUrgência.TabIndex = 7
        Me.LBUrgência.Text = "Grau Urgência:"
        '
        'LBVia
        '
        Me.LBVia.AutoSize = True
        Me.LBVia.Location = New System.Drawing.Point(249, 16)
        Me.LBVia.Name = "LBVia"
        Me.LBVia.Size = New System.Drawing.Size(25, 13)
        Me.LBVia.TabIndex = 5
        Me.LBVia.Text = "Via:"
        '
        'Urgência
        '
        Me.Urgência.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Urgência.FormattingEnabled = True
        Me.Urgência.Location = New System.Drawing.Point(386, 32)
        Me.Urgência.Name = "Urgência"
        Me.Urgência.Size = New System.Drawing.Size(120, 21)
        Me.Urgência.TabIndex = 8
        '
        'Via
        '
        Me.Via.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Via.FormattingEnabled = True
        Me.Via.Location = New System.Drawing.Point(252, 32)
        Me.Via.Name = "Via"
        Me.Via.Size = New System.Drawing.Size(120, 21)
        Me.Via.TabIndex = 6
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Location = New System.Drawing.Point(105, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(68, 13)
        Me.LBData.TabIndex = 2
        Me.LBData.Text = "Data e Hora:"
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(108, 32)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 3
        '
        'LBNroPedido
        '
        Me.LBNroPedido.AutoSize = True
        Me.LBNroPedido.Location = New System.Drawing.Point(9, 16)
        Me.LBNroPedido.Name = "LBNroPedido"
        Me.LBNroPedido.Size = New System.Drawing.Size(61, 13)
        Me.LBNroPedido.TabIndex = 0
        Me.LBNroPedido.Text = "N.º Pedido:"
        '
        'NroPedido
        '
        Me.NroPedido.Location = New System.Drawing.Point(12, 32)
        Me.NroPedido.Name = "NroPedido"
        Me.NroPedido.Size = New System.Drawing.Size(90, 20)
        Me.NroPedido.TabIndex = 1
        Me.NroPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(372, 246)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(453, 246)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Pedido
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(540, 278)
        Me.Controls.Add(Me.GBPedido)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Pedido"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido"
        Me.GBPedido.ResumeLayout(False)
        Me.GBPedido.PerformLayout()
        Me.CMSolicitante.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBPedido As System.Windows.Forms.GroupBox
    Friend WithEvents LBNroPedido As System.Windows.Forms.Label
    Friend WithEvents NroPedido As System.Windows.Forms.Label
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents Urgência As System.Windows.Forms.ComboBox
    Friend WithEvents Via As System.Windows.Forms.ComboBox
    Friend WithEvents LBUrgência As System.Windows.Forms.Label
    Friend WithEvents LBVia As System.Windows.Forms.Label
    Friend WithEvents LBDscPedido As System.Windows.Forms.Label
    Friend WithEvents DscPedido As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents CodSolicitante As System.Windows.Forms.TextBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Friend WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents LBSolicitante As System.Windows.Forms.Label
    Friend WithEvents LBCliente As System.Windows.Forms.Label
    Friend WithEvents LBContactoCliente As System.Windows.Forms.Label
    Friend WithEvents LBContactoSolicitante As System.Windows.Forms.Label
    Friend WithEvents ContactoCliente As System.Windows.Forms.ComboBox
    Friend WithEvents ContactoSolicitante As System.Windows.Forms.ComboBox
    Friend WithEvents Solicitante As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMSolicitante As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FuncionarioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Hora As WindowsControl.TimeControl
End Class
