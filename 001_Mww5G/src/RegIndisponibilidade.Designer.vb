Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegIndisponibilidade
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegIndisponibilidade))
        Me.DGIndisponibilidade = New System.Windows.Forms.DataGridView()
        Me.GBIndisponibilidade = New System.Windows.Forms.GroupBox()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        CType(Me.DGIndisponibilidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBIndisponibilidade.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGIndisponibilidade
        '
        Me.DGIndisponibilidade.AllowUserToAddRows = False
        Me.DGIndisponibilidade.AllowUserToDeleteRows = False
        Me.DGIndisponibilidade.AllowUserToResizeRows = False
        Me.DGIndisponibilidade.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DGIndisponibilidade.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGIndisponibilidade.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGIndisponibilidade.GridColor = System.Drawing.SystemColors.Control
        Me.DGIndisponibilidade.Location = New System.Drawing.Point(18, 32)
        Me.DGIndisponibilidade.Name = "DGIndisponibilidade"
        Me.DGIndisponibilidade.RowHeadersVisible = False
        Me.DGIndisponibilidade.Size = New System.Drawing.Size(670, 250)
        Me.DGIndisponibilidade.TabIndex = 0
        '
        'GBIndisponibilidade
        '
        Me.GBIndisponibilidade.Controls.Add(Me.DGIndisponibilidade)
        Me.GBIndisponibilidade.Location = New System.Drawing.Point(10, 10)
        Me.GBIndisponibilidade.Name = "GBIndisponibilidade"
        Me.GBIndisponibilidade.Size = New System.Drawing.Size(710, 300)
        Me.GBIndisponibilidade.TabIndex = 0
        Me.GBIndisponibilidade.TabStop = False
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(564, 316)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(483, 316)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(645, 316)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 316)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 316)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 316)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 316)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 316)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RegIndisponibilidade
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(734, 348)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBIndisponibilidade)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegIndisponibilidade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Indisponibilidades"
        CType(Me.DGIndisponibilidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBIndisponibilidade.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGIndisponibilidade As System.Windows.Forms.DataGridView
    Friend WithEvents GBIndisponibilidade As System.Windows.Forms.GroupBox
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
End Class
