<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EncerrarOrc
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
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBTotal = New System.Windows.Forms.Label()
        Me.LBMargem = New System.Windows.Forms.Label()
        Me.LBOP = New System.Windows.Forms.Label()
        Me.LBIgual = New System.Windows.Forms.Label()
        Me.Total = New System.Windows.Forms.TextBox()
        Me.Margem = New System.Windows.Forms.TextBox()
        Me.CBRepetir = New System.Windows.Forms.CheckBox()
        Me.LBDscOrcamento = New System.Windows.Forms.Label()
        Me.DscOrcamento = New System.Windows.Forms.TextBox()
        Me.LBTotOrcamentado = New System.Windows.Forms.Label()
        Me.LBCodOrcamento = New System.Windows.Forms.Label()
        Me.TotOrcamentado = New System.Windows.Forms.Label()
        Me.CodOrcamento = New System.Windows.Forms.TextBox()
        Me.LBOrcFim = New System.Windows.Forms.Label()
        Me.LBOrcInicio = New System.Windows.Forms.Label()
        Me.LBOrc = New System.Windows.Forms.Label()
        Me.OrcFim = New System.Windows.Forms.Label()
        Me.OrcInicio = New System.Windows.Forms.Label()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.Orcamento = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout
        Me.SuspendLayout
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.LBTotal)
        Me.GB1.Controls.Add(Me.LBMargem)
        Me.GB1.Controls.Add(Me.LBOP)
        Me.GB1.Controls.Add(Me.LBIgual)
        Me.GB1.Controls.Add(Me.Total)
        Me.GB1.Controls.Add(Me.Margem)
        Me.GB1.Controls.Add(Me.CBRepetir)
        Me.GB1.Controls.Add(Me.LBDscOrcamento)
        Me.GB1.Controls.Add(Me.DscOrcamento)
        Me.GB1.Controls.Add(Me.LBTotOrcamentado)
        Me.GB1.Controls.Add(Me.LBCodOrcamento)
        Me.GB1.Controls.Add(Me.TotOrcamentado)
        Me.GB1.Controls.Add(Me.CodOrcamento)
        Me.GB1.Controls.Add(Me.LBOrcFim)
        Me.GB1.Controls.Add(Me.LBOrcInicio)
        Me.GB1.Controls.Add(Me.LBOrc)
        Me.GB1.Controls.Add(Me.OrcFim)
        Me.GB1.Controls.Add(Me.OrcInicio)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBDataInicio)
        Me.GB1.Controls.Add(Me.LBDataFim)
        Me.GB1.Controls.Add(Me.Orcamento)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(640, 182)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = false
        '
        'LBTotal
        '
        Me.LBTotal.AutoSize = true
        Me.LBTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBTotal.Location = New System.Drawing.Point(439, 126)
        Me.LBTotal.Name = "LBTotal"
        Me.LBTotal.Size = New System.Drawing.Size(105, 13)
        Me.LBTotal.TabIndex = 21
        Me.LBTotal.Text = "Total Orçamento:"
        '
        'LBMargem
        '
        Me.LBMargem.AutoSize = true
        Me.LBMargem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBMargem.ForeColor = System.Drawing.Color.Brown
        Me.LBMargem.Location = New System.Drawing.Point(303, 126)
        Me.LBMargem.Name = "LBMargem"
        Me.LBMargem.Size = New System.Drawing.Size(55, 13)
        Me.LBMargem.TabIndex = 18
        Me.LBMargem.Text = "Margem:"
        '
        'LBOP
        '
        Me.LBOP.AutoSize = true
        Me.LBOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBOP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOP.Location = New System.Drawing.Point(285, 146)
        Me.LBOP.Name = "LBOP"
        Me.LBOP.Size = New System.Drawing.Size(15, 13)
        Me.LBOP.TabIndex = 17
        Me.LBOP.Text = "X"
        '
        'LBIgual
        '
        Me.LBIgual.AutoSize = true
        Me.LBIgual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBIgual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBIgual.Location = New System.Drawing.Point(427, 146)
        Me.LBIgual.Name = "LBIgual"
        Me.LBIgual.Size = New System.Drawing.Size(14, 13)
        Me.LBIgual.TabIndex = 20
        Me.LBIgual.Text = "="
        '
        'Total
        '
        Me.Total.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Total.Location = New System.Drawing.Point(442, 142)
        Me.Total.MaxLength = 10
        Me.Total.Name = "Total"
        Me.Total.Size = New System.Drawing.Size(120, 20)
        Me.Total.TabIndex = 22
        Me.Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Margem
        '
        Me.Margem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Margem.Location = New System.Drawing.Point(306, 142)
        Me.Margem.MaxLength = 10
        Me.Margem.Name = "Margem"
        Me.Margem.Size = New System.Drawing.Size(120, 20)
        Me.Margem.TabIndex = 19
        Me.Margem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBRepetir
        '
        Me.CBRepetir.AutoSize = true
        Me.CBRepetir.Location = New System.Drawing.Point(18, 62)
        Me.CBRepetir.Name = "CBRepetir"
        Me.CBRepetir.Size = New System.Drawing.Size(115, 17)
        Me.CBRepetir.TabIndex = 6
        Me.CBRepetir.Text = "Repetir Orçamento"
        Me.CBRepetir.UseVisualStyleBackColor = true
        '
        'LBDscOrcamento
        '
        Me.LBDscOrcamento.AutoSize = true
        Me.LBDscOrcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBDscOrcamento.ForeColor = System.Drawing.Color.Brown
        Me.LBDscOrcamento.Location = New System.Drawing.Point(125, 86)
        Me.LBDscOrcamento.Name = "LBDscOrcamento"
        Me.LBDscOrcamento.Size = New System.Drawing.Size(68, 13)
        Me.LBDscOrcamento.TabIndex = 9
        Me.LBDscOrcamento.Text = "Descrição:"
        '
        'DscOrcamento
        '
        Me.DscOrcamento.Location = New System.Drawing.Point(128, 102)
        Me.DscOrcamento.MaxLength = 200
        Me.DscOrcamento.Name = "DscOrcamento"
        Me.DscOrcamento.Size = New System.Drawing.Size(298, 20)
        Me.DscOrcamento.TabIndex = 10
        '
        'LBTotOrcamentado
        '
        Me.LBTotOrcamentado.AutoSize = true
        Me.LBTotOrcamentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBTotOrcamentado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotOrcamentado.Location = New System.Drawing.Point(155, 126)
        Me.LBTotOrcamentado.Name = "LBTotOrcamentado"
        Me.LBTotOrcamentado.Size = New System.Drawing.Size(74, 13)
        Me.LBTotOrcamentado.TabIndex = 15
        Me.LBTotOrcamentado.Text = "Orçamentado:"
        '
        'LBCodOrcamento
        '
        Me.LBCodOrcamento.AutoSize = true
        Me.LBCodOrcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBCodOrcamento.ForeColor = System.Drawing.Color.Brown
        Me.LBCodOrcamento.Location = New System.Drawing.Point(15, 86)
        Me.LBCodOrcamento.Name = "LBCodOrcamento"
        Me.LBCodOrcamento.Size = New System.Drawing.Size(50, 13)
        Me.LBCodOrcamento.TabIndex = 7
        Me.LBCodOrcamento.Text = "Código:"
        '
        'TotOrcamentado
        '
        Me.TotOrcamentado.BackColor = System.Drawing.Color.White
        Me.TotOrcamentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TotOrcamentado.ForeColor = System.Drawing.Color.DarkBlue
        Me.TotOrcamentado.Location = New System.Drawing.Point(158, 142)
        Me.TotOrcamentado.Name = "TotOrcamentado"
        Me.TotOrcamentado.Size = New System.Drawing.Size(120, 20)
        Me.TotOrcamentado.TabIndex = 16
        Me.TotOrcamentado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CodOrcamento
        '
        Me.CodOrcamento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOrcamento.Location = New System.Drawing.Point(18, 102)
        Me.CodOrcamento.MaxLength = 20
        Me.CodOrcamento.Name = "CodOrcamento"
        Me.CodOrcamento.Size = New System.Drawing.Size(100, 20)
        Me.CodOrcamento.TabIndex = 8
        '
        'LBOrcFim
        '
        Me.LBOrcFim.AutoSize = true
        Me.LBOrcFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBOrcFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOrcFim.Location = New System.Drawing.Point(533, 16)
        Me.LBOrcFim.Name = "LBOrcFim"
        Me.LBOrcFim.Size = New System.Drawing.Size(26, 13)
        Me.LBOrcFim.TabIndex = 4
        Me.LBOrcFim.Text = "Fim:"
        '
        'LBOrcInicio
        '
        Me.LBOrcInicio.AutoSize = true
        Me.LBOrcInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBOrcInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOrcInicio.Location = New System.Drawing.Point(439, 16)
        Me.LBOrcInicio.Name = "LBOrcInicio"
        Me.LBOrcInicio.Size = New System.Drawing.Size(37, 13)
        Me.LBOrcInicio.TabIndex = 2
        Me.LBOrcInicio.Text = "Início:"
        '
        'LBOrc
        '
        Me.LBOrc.AutoSize = true
        Me.LBOrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBOrc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOrc.Location = New System.Drawing.Point(15, 16)
        Me.LBOrc.Name = "LBOrc"
        Me.LBOrc.Size = New System.Drawing.Size(62, 13)
        Me.LBOrc.TabIndex = 0
        Me.LBOrc.Text = "Orçamento:"
        '
        'OrcFim
        '
        Me.OrcFim.BackColor = System.Drawing.Color.White
        Me.OrcFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.OrcFim.ForeColor = System.Drawing.Color.DarkBlue
        Me.OrcFim.Location = New System.Drawing.Point(536, 32)
        Me.OrcFim.Name = "OrcFim"
        Me.OrcFim.Size = New System.Drawing.Size(85, 20)
        Me.OrcFim.TabIndex = 5
        Me.OrcFim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OrcInicio
        '
        Me.OrcInicio.BackColor = System.Drawing.Color.White
        Me.OrcInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.OrcInicio.ForeColor = System.Drawing.Color.DarkBlue
        Me.OrcInicio.Location = New System.Drawing.Point(442, 32)
        Me.OrcInicio.Name = "OrcInicio"
        Me.OrcInicio.Size = New System.Drawing.Size(85, 20)
        Me.OrcInicio.TabIndex = 3
        Me.OrcInicio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(536, 102)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = false
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 14
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(442, 102)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = false
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 12
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = true
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(439, 86)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(44, 13)
        Me.LBDataInicio.TabIndex = 11
        Me.LBDataInicio.Text = "Início:"
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = true
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(536, 86)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(30, 13)
        Me.LBDataFim.TabIndex = 13
        Me.LBDataFim.Text = "Fim:"
        '
        'Orcamento
        '
        Me.Orcamento.BackColor = System.Drawing.Color.White
        Me.Orcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Orcamento.ForeColor = System.Drawing.Color.DarkBlue
        Me.Orcamento.Location = New System.Drawing.Point(18, 32)
        Me.Orcamento.Name = "Orcamento"
        Me.Orcamento.Size = New System.Drawing.Size(408, 20)
        Me.Orcamento.TabIndex = 1
        Me.Orcamento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Cancelar
        '
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(575, 198)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = true
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.OK.Location = New System.Drawing.Point(493, 198)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = true
        '
        'EncerrarOrc
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(661, 228)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "EncerrarOrc"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encerrar Orçamento"
        Me.GB1.ResumeLayout(false)
        Me.GB1.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Cancelar As Button
    Friend WithEvents Orcamento As Label
    Friend WithEvents OrcFim As Label
    Friend WithEvents OrcInicio As Label
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataInicio As Label
    Friend WithEvents LBDataFim As Label
    Friend WithEvents LBOrcFim As Label
    Friend WithEvents LBOrcInicio As Label
    Friend WithEvents LBOrc As Label
    Friend WithEvents LBTotOrcamentado As Label
    Friend WithEvents TotOrcamentado As Label
    Friend WithEvents LBDscOrcamento As Label
    Friend WithEvents DscOrcamento As TextBox
    Friend WithEvents LBCodOrcamento As Label
    Friend WithEvents CodOrcamento As TextBox
    Friend WithEvents CBRepetir As CheckBox
    Friend WithEvents Total As TextBox
    Friend WithEvents Margem As TextBox
    Friend WithEvents LBTotal As Label
    Friend WithEvents LBMargem As Label
    Friend WithEvents LBOP As Label
    Friend WithEvents LBIgual As Label
    Friend WithEvents OK As Button
End Class
