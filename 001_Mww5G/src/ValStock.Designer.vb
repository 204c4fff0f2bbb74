<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValStock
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
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBArmazem = New System.Windows.Forms.Label()
        Me.CBArmazem = New System.Windows.Forms.ComboBox()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LimparFiltro = New System.Windows.Forms.LinkLabel()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.Calcular = New System.Windows.Forms.Button()
        Me.LBTotal = New System.Windows.Forms.Label()
        Me.Total = New System.Windows.Forms.Label()
        Me.LBArtigos = New System.Windows.Forms.Label()
        Me.PBar = New System.Windows.Forms.ProgressBar()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.LBArmazem)
        Me.GB1.Controls.Add(Me.CBArmazem)
        Me.GB1.Controls.Add(Me.LBDataInicio)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LimparFiltro)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(654, 70)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBArmazem
        '
        Me.LBArmazem.AutoSize = True
        Me.LBArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArmazem.Location = New System.Drawing.Point(15, 16)
        Me.LBArmazem.Name = "LBArmazem"
        Me.LBArmazem.Size = New System.Drawing.Size(53, 13)
        Me.LBArmazem.TabIndex = 0
        Me.LBArmazem.Text = "Armazém:"
        '
        'CBArmazem
        '
        Me.CBArmazem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBArmazem.FormattingEnabled = True
        Me.CBArmazem.Location = New System.Drawing.Point(18, 32)
        Me.CBArmazem.MaxLength = 20
        Me.CBArmazem.Name = "CBArmazem"
        Me.CBArmazem.Size = New System.Drawing.Size(300, 21)
        Me.CBArmazem.TabIndex = 1
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataInicio.Location = New System.Drawing.Point(357, 16)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(50, 13)
        Me.LBDataInicio.TabIndex = 2
        Me.LBDataInicio.Text = "Na Data:"
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(360, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 3
        '
        'LimparFiltro
        '
        Me.LimparFiltro.AutoSize = True
        Me.LimparFiltro.Location = New System.Drawing.Point(460, 35)
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(63, 13)
        Me.LimparFiltro.TabIndex = 4
        Me.LimparFiltro.TabStop = True
        Me.LimparFiltro.Text = "Limpar Filtro"
        Me.LimparFiltro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Location = New System.Drawing.Point(589, 586)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 8
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LVArtigos
        '
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(10, 100)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.Size = New System.Drawing.Size(654, 420)
        Me.LVArtigos.TabIndex = 1
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'Imprimir
        '
        Me.Imprimir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Imprimir.Location = New System.Drawing.Point(508, 586)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 7
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Calcular
        '
        Me.Calcular.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Calcular.Location = New System.Drawing.Point(427, 586)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(75, 23)
        Me.Calcular.TabIndex = 6
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'LBTotal
        '
        Me.LBTotal.AutoSize = True
        Me.LBTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotal.Location = New System.Drawing.Point(521, 530)
        Me.LBTotal.Name = "LBTotal"
        Me.LBTotal.Size = New System.Drawing.Size(34, 13)
        Me.LBTotal.TabIndex = 4
        Me.LBTotal.Text = "Total:"
        '
        'Total
        '
        Me.Total.BackColor = System.Drawing.Color.White
        Me.Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Total.ForeColor = System.Drawing.Color.DarkBlue
        Me.Total.Location = New System.Drawing.Point(524, 546)
        Me.Total.Name = "Total"
        Me.Total.Size = New System.Drawing.Size(140, 20)
        Me.Total.TabIndex = 5
        Me.Total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBArtigos
        '
        Me.LBArtigos.AutoSize = True
        Me.LBArtigos.Location = New System.Drawing.Point(13, 530)
        Me.LBArtigos.Name = "LBArtigos"
        Me.LBArtigos.Size = New System.Drawing.Size(0, 13)
        Me.LBArtigos.TabIndex = 2
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(12, 546)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(490, 23)
        Me.PBar.TabIndex = 3
        '
        'ValStock
        '
        Me.AcceptButton = Me.Calcular
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(676, 618)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.LBArtigos)
        Me.Controls.Add(Me.LBTotal)
        Me.Controls.Add(Me.Total)
        Me.Controls.Add(Me.Calcular)
        Me.Controls.Add(Me.Imprimir)
        Me.Controls.Add(Me.LVArtigos)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ValStock"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Valores Stock"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents LVArtigos As WindowsControl.ListViewMWW
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents CBArmazem As ComboBox
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataInicio As Label
    Friend WithEvents LBArmazem As Label
    Friend WithEvents Calcular As Button
    Friend WithEvents LimparFiltro As LinkLabel
    Friend WithEvents LBTotal As Label
    Friend WithEvents Total As Label
    Friend WithEvents LBArtigos As Label
    Friend WithEvents PBar As ProgressBar
End Class
