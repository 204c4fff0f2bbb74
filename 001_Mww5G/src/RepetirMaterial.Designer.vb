<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepetirMaterial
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
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBDocumentos = New System.Windows.Forms.CheckBox
        Me.LBRepetir = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CBDocumentos)
        Me.GB1.Controls.Add(Me.LBRepetir)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(210, 70)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBDocumentos
        '
        Me.CBDocumentos.AutoSize = True
        Me.CBDocumentos.Location = New System.Drawing.Point(30, 40)
        Me.CBDocumentos.Name = "CBDocumentos"
        Me.CBDocumentos.Size = New System.Drawing.Size(86, 17)
        Me.CBDocumentos.TabIndex = 1
        Me.CBDocumentos.Text = "Documentos"
        Me.CBDocumentos.UseVisualStyleBackColor = True
        '
        'LBRepetir
        '
        Me.LBRepetir.AutoSize = True
        Me.LBRepetir.Location = New System.Drawing.Point(18, 16)
        Me.LBRepetir.Name = "LBRepetir"
        Me.LBRepetir.Size = New System.Drawing.Size(80, 13)
        Me.LBRepetir.TabIndex = 0
        Me.LBRepetir.Text = "Deseja Repetir:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(145, 86)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'RepetirMaterial
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(230, 116)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RepetirMaterial"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Repetir Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBDocumentos As System.Windows.Forms.CheckBox
    Friend WithEvents LBRepetir As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
End Class
