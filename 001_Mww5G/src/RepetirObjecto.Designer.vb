<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepetirObjecto
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CBTF = New System.Windows.Forms.CheckBox
        Me.CBTRQ = New System.Windows.Forms.CheckBox
        Me.CBPlanosManutenção = New System.Windows.Forms.CheckBox
        Me.CBArtigosAplicados = New System.Windows.Forms.CheckBox
        Me.CBDocumentos = New System.Windows.Forms.CheckBox
        Me.LBRepetir = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.PnlRepetir = New System.Windows.Forms.Panel
        Me.CBPontosLeitura = New System.Windows.Forms.CheckBox
        Me.PnlRepetir.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBTF
        '
        Me.CBTF.AutoSize = True
        Me.CBTF.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBTF.Location = New System.Drawing.Point(30, 140)
        Me.CBTF.Name = "CBTF"
        Me.CBTF.Size = New System.Drawing.Size(143, 17)
        Me.CBTF.TabIndex = 6
        Me.CBTF.Text = "Tempo Funcionamento"
        Me.CBTF.UseVisualStyleBackColor = True
        '
        'CBTRQ
        '
        Me.CBTRQ.AutoSize = True
        Me.CBTRQ.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBTRQ.Location = New System.Drawing.Point(30, 120)
        Me.CBTRQ.Name = "CBTRQ"
        Me.CBTRQ.Size = New System.Drawing.Size(116, 17)
        Me.CBTRQ.TabIndex = 5
        Me.CBTRQ.Text = "Tempo Requerido"
        Me.CBTRQ.UseVisualStyleBackColor = True
        '
        'CBPlanosManutenção
        '
        Me.CBPlanosManutenção.AutoSize = True
        Me.CBPlanosManutenção.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBPlanosManutenção.Location = New System.Drawing.Point(30, 80)
        Me.CBPlanosManutenção.Name = "CBPlanosManutenção"
        Me.CBPlanosManutenção.Size = New System.Drawing.Size(128, 17)
        Me.CBPlanosManutenção.TabIndex = 3
        Me.CBPlanosManutenção.Text = "Planos Manutenção"
        Me.CBPlanosManutenção.UseVisualStyleBackColor = True
        '
        'CBArtigosAplicados
        '
        Me.CBArtigosAplicados.AutoSize = True
        Me.CBArtigosAplicados.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBArtigosAplicados.Location = New System.Drawing.Point(30, 60)
        Me.CBArtigosAplicados.Name = "CBArtigosAplicados"
        Me.CBArtigosAplicados.Size = New System.Drawing.Size(116, 17)
        Me.CBArtigosAplicados.TabIndex = 2
        Me.CBArtigosAplicados.Text = "Artigos Aplicados"
        Me.CBArtigosAplicados.UseVisualStyleBackColor = True
        '
        'CBDocumentos
        '
        Me.CBDocumentos.AutoSize = True
        Me.CBDocumentos.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBDocumentos.Location = New System.Drawing.Point(30, 40)
        Me.CBDocumentos.Name = "CBDocumentos"
        Me.CBDocumentos.Size = New System.Drawing.Size(91, 17)
        Me.CBDocumentos.TabIndex = 1
        Me.CBDocumentos.Text = "Documentos"
        Me.CBDocumentos.UseVisualStyleBackColor = True
        '
        'LBRepetir
        '
        Me.LBRepetir.AutoSize = True
        Me.LBRepetir.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRepetir.Location = New System.Drawing.Point(18, 16)
        Me.LBRepetir.Name = "LBRepetir"
        Me.LBRepetir.Size = New System.Drawing.Size(84, 13)
        Me.LBRepetir.TabIndex = 0
        Me.LBRepetir.Text = "Deseja Repetir:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(145, 186)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'PnlRepetir
        '
        Me.PnlRepetir.BackColor = System.Drawing.Color.White
        Me.PnlRepetir.Controls.Add(Me.CBPontosLeitura)
        Me.PnlRepetir.Controls.Add(Me.CBTF)
        Me.PnlRepetir.Controls.Add(Me.LBRepetir)
        Me.PnlRepetir.Controls.Add(Me.CBTRQ)
        Me.PnlRepetir.Controls.Add(Me.CBDocumentos)
        Me.PnlRepetir.Controls.Add(Me.CBPlanosManutenção)
        Me.PnlRepetir.Controls.Add(Me.CBArtigosAplicados)
        Me.PnlRepetir.Location = New System.Drawing.Point(0, 0)
        Me.PnlRepetir.Name = "PnlRepetir"
        Me.PnlRepetir.Size = New System.Drawing.Size(236, 180)
        Me.PnlRepetir.TabIndex = 0
        '
        'CBPontosLeitura
        '
        Me.CBPontosLeitura.AutoSize = True
        Me.CBPontosLeitura.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBPontosLeitura.Location = New System.Drawing.Point(30, 100)
        Me.CBPontosLeitura.Name = "CBPontosLeitura"
        Me.CBPontosLeitura.Size = New System.Drawing.Size(100, 17)
        Me.CBPontosLeitura.TabIndex = 4
        Me.CBPontosLeitura.Text = "Pontos Leitura"
        Me.CBPontosLeitura.UseVisualStyleBackColor = True
        '
        'RepetirObjecto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(230, 216)
        Me.Controls.Add(Me.PnlRepetir)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RepetirObjecto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Repetir Objecto"
        Me.PnlRepetir.ResumeLayout(False)
        Me.PnlRepetir.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBPlanosManutenção As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtigosAplicados As System.Windows.Forms.CheckBox
    Friend WithEvents CBDocumentos As System.Windows.Forms.CheckBox
    Friend WithEvents LBRepetir As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CBTF As System.Windows.Forms.CheckBox
    Friend WithEvents CBTRQ As System.Windows.Forms.CheckBox
    Friend WithEvents PnlRepetir As System.Windows.Forms.Panel
    Friend WithEvents CBPontosLeitura As System.Windows.Forms.CheckBox
End Class
