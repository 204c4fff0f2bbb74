<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditorFormulaSimples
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditorFormulaSimples))
        Me.T1 = New System.Windows.Forms.Label
        Me.T2 = New System.Windows.Forms.Label
        Me.T3 = New System.Windows.Forms.Label
        Me.T4 = New System.Windows.Forms.Label
        Me.T5 = New System.Windows.Forms.Label
        Me.T6 = New System.Windows.Forms.Label
        Me.T9 = New System.Windows.Forms.Label
        Me.T8 = New System.Windows.Forms.Label
        Me.T7 = New System.Windows.Forms.Label
        Me.TPonto = New System.Windows.Forms.Label
        Me.T0 = New System.Windows.Forms.Label
        Me.Formula = New System.Windows.Forms.Label
        Me.TDividir = New System.Windows.Forms.Label
        Me.TMultiplicar = New System.Windows.Forms.Label
        Me.TMenos = New System.Windows.Forms.Label
        Me.TMais = New System.Windows.Forms.Label
        Me.TParAberto = New System.Windows.Forms.Label
        Me.TParFechado = New System.Windows.Forms.Label
        Me.TLimpar = New System.Windows.Forms.Label
        Me.TApagar = New System.Windows.Forms.Label
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.TRubricas = New System.Windows.Forms.Label
        Me.TParamAuto = New System.Windows.Forms.Label
        Me.TParamMan = New System.Windows.Forms.Label
        Me.TArtigos = New System.Windows.Forms.Label
        Me.Cancelar = New System.Windows.Forms.ToolStripButton
        Me.OK = New System.Windows.Forms.ToolStripButton
        Me.BarraFerramentas.SuspendLayout()
        Me.SuspendLayout()
        '
        'T1
        '
        Me.T1.BackColor = System.Drawing.Color.LightGray
        Me.T1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T1.Location = New System.Drawing.Point(242, 266)
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(34, 27)
        Me.T1.TabIndex = 18
        Me.T1.Text = "1"
        Me.T1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T2
        '
        Me.T2.BackColor = System.Drawing.Color.LightGray
        Me.T2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T2.Location = New System.Drawing.Point(282, 266)
        Me.T2.Name = "T2"
        Me.T2.Size = New System.Drawing.Size(34, 27)
        Me.T2.TabIndex = 19
        Me.T2.Text = "2"
        Me.T2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T3
        '
        Me.T3.BackColor = System.Drawing.Color.LightGray
        Me.T3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T3.Location = New System.Drawing.Point(322, 266)
        Me.T3.Name = "T3"
        Me.T3.Size = New System.Drawing.Size(34, 27)
        Me.T3.TabIndex = 20
        Me.T3.Text = "3"
        Me.T3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T4
        '
        Me.T4.BackColor = System.Drawing.Color.LightGray
        Me.T4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T4.Location = New System.Drawing.Point(242, 232)
        Me.T4.Name = "T4"
        Me.T4.Size = New System.Drawing.Size(34, 27)
        Me.T4.TabIndex = 14
        Me.T4.Text = "4"
        Me.T4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T5
        '
        Me.T5.BackColor = System.Drawing.Color.LightGray
        Me.T5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T5.Location = New System.Drawing.Point(282, 232)
        Me.T5.Name = "T5"
        Me.T5.Size = New System.Drawing.Size(34, 27)
        Me.T5.TabIndex = 15
        Me.T5.Text = "5"
        Me.T5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T6
        '
        Me.T6.BackColor = System.Drawing.Color.LightGray
        Me.T6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T6.Location = New System.Drawing.Point(322, 232)
        Me.T6.Name = "T6"
        Me.T6.Size = New System.Drawing.Size(34, 27)
        Me.T6.TabIndex = 16
        Me.T6.Text = "6"
        Me.T6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T9
        '
        Me.T9.BackColor = System.Drawing.Color.LightGray
        Me.T9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T9.Location = New System.Drawing.Point(322, 198)
        Me.T9.Name = "T9"
        Me.T9.Size = New System.Drawing.Size(34, 27)
        Me.T9.TabIndex = 12
        Me.T9.Text = "9"
        Me.T9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T8
        '
        Me.T8.BackColor = System.Drawing.Color.LightGray
        Me.T8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T8.Location = New System.Drawing.Point(282, 198)
        Me.T8.Name = "T8"
        Me.T8.Size = New System.Drawing.Size(34, 27)
        Me.T8.TabIndex = 11
        Me.T8.Text = "8"
        Me.T8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T7
        '
        Me.T7.BackColor = System.Drawing.Color.LightGray
        Me.T7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T7.Location = New System.Drawing.Point(242, 198)
        Me.T7.Name = "T7"
        Me.T7.Size = New System.Drawing.Size(34, 27)
        Me.T7.TabIndex = 10
        Me.T7.Text = "7"
        Me.T7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TPonto
        '
        Me.TPonto.BackColor = System.Drawing.Color.LightGray
        Me.TPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TPonto.Location = New System.Drawing.Point(322, 300)
        Me.TPonto.Name = "TPonto"
        Me.TPonto.Size = New System.Drawing.Size(34, 27)
        Me.TPonto.TabIndex = 23
        Me.TPonto.Text = ","
        Me.TPonto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T0
        '
        Me.T0.BackColor = System.Drawing.Color.LightGray
        Me.T0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.T0.Location = New System.Drawing.Point(242, 300)
        Me.T0.Name = "T0"
        Me.T0.Size = New System.Drawing.Size(74, 27)
        Me.T0.TabIndex = 22
        Me.T0.Text = "0"
        Me.T0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Formula
        '
        Me.Formula.BackColor = System.Drawing.Color.White
        Me.Formula.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Formula.Location = New System.Drawing.Point(10, 40)
        Me.Formula.Name = "Formula"
        Me.Formula.Padding = New System.Windows.Forms.Padding(0, 0, 3, 5)
        Me.Formula.Size = New System.Drawing.Size(386, 108)
        Me.Formula.TabIndex = 1
        Me.Formula.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TDividir
        '
        Me.TDividir.BackColor = System.Drawing.Color.LightGray
        Me.TDividir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDividir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TDividir.Location = New System.Drawing.Point(362, 198)
        Me.TDividir.Name = "TDividir"
        Me.TDividir.Size = New System.Drawing.Size(34, 27)
        Me.TDividir.TabIndex = 13
        Me.TDividir.Text = "/"
        Me.TDividir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TMultiplicar
        '
        Me.TMultiplicar.BackColor = System.Drawing.Color.LightGray
        Me.TMultiplicar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TMultiplicar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TMultiplicar.Location = New System.Drawing.Point(362, 232)
        Me.TMultiplicar.Name = "TMultiplicar"
        Me.TMultiplicar.Size = New System.Drawing.Size(34, 27)
        Me.TMultiplicar.TabIndex = 17
        Me.TMultiplicar.Text = "*"
        Me.TMultiplicar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TMenos
        '
        Me.TMenos.BackColor = System.Drawing.Color.LightGray
        Me.TMenos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TMenos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TMenos.Location = New System.Drawing.Point(362, 266)
        Me.TMenos.Name = "TMenos"
        Me.TMenos.Size = New System.Drawing.Size(34, 27)
        Me.TMenos.TabIndex = 21
        Me.TMenos.Text = "-"
        Me.TMenos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TMais
        '
        Me.TMais.BackColor = System.Drawing.Color.LightGray
        Me.TMais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TMais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TMais.Location = New System.Drawing.Point(362, 300)
        Me.TMais.Name = "TMais"
        Me.TMais.Size = New System.Drawing.Size(34, 27)
        Me.TMais.TabIndex = 24
        Me.TMais.Text = "+"
        Me.TMais.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TParAberto
        '
        Me.TParAberto.BackColor = System.Drawing.Color.LightGray
        Me.TParAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TParAberto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TParAberto.Location = New System.Drawing.Point(242, 164)
        Me.TParAberto.Name = "TParAberto"
        Me.TParAberto.Size = New System.Drawing.Size(34, 27)
        Me.TParAberto.TabIndex = 6
        Me.TParAberto.Text = "("
        Me.TParAberto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TParFechado
        '
        Me.TParFechado.BackColor = System.Drawing.Color.LightGray
        Me.TParFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TParFechado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TParFechado.Location = New System.Drawing.Point(282, 164)
        Me.TParFechado.Name = "TParFechado"
        Me.TParFechado.Size = New System.Drawing.Size(34, 27)
        Me.TParFechado.TabIndex = 7
        Me.TParFechado.Text = ")"
        Me.TParFechado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TLimpar
        '
        Me.TLimpar.BackColor = System.Drawing.Color.LightGray
        Me.TLimpar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TLimpar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TLimpar.Location = New System.Drawing.Point(322, 164)
        Me.TLimpar.Name = "TLimpar"
        Me.TLimpar.Size = New System.Drawing.Size(34, 27)
        Me.TLimpar.TabIndex = 8
        Me.TLimpar.Text = "C"
        Me.TLimpar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TApagar
        '
        Me.TApagar.BackColor = System.Drawing.Color.LightGray
        Me.TApagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TApagar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TApagar.Location = New System.Drawing.Point(362, 164)
        Me.TApagar.Name = "TApagar"
        Me.TApagar.Size = New System.Drawing.Size(34, 27)
        Me.TApagar.TabIndex = 9
        Me.TApagar.Text = "←"
        Me.TApagar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cancelar, Me.Sep1, Me.OK, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(408, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Sep1
        '
        Me.Sep1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'TRubricas
        '
        Me.TRubricas.BackColor = System.Drawing.Color.LightGray
        Me.TRubricas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TRubricas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TRubricas.Location = New System.Drawing.Point(10, 266)
        Me.TRubricas.Name = "TRubricas"
        Me.TRubricas.Size = New System.Drawing.Size(220, 27)
        Me.TRubricas.TabIndex = 4
        Me.TRubricas.Text = "Rubricas"
        Me.TRubricas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TParamAuto
        '
        Me.TParamAuto.BackColor = System.Drawing.Color.LightGray
        Me.TParamAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TParamAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TParamAuto.Location = New System.Drawing.Point(10, 198)
        Me.TParamAuto.Name = "TParamAuto"
        Me.TParamAuto.Size = New System.Drawing.Size(220, 27)
        Me.TParamAuto.TabIndex = 2
        Me.TParamAuto.Text = "Parâmetros Automáticos"
        Me.TParamAuto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TParamMan
        '
        Me.TParamMan.BackColor = System.Drawing.Color.LightGray
        Me.TParamMan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TParamMan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TParamMan.Location = New System.Drawing.Point(10, 232)
        Me.TParamMan.Name = "TParamMan"
        Me.TParamMan.Size = New System.Drawing.Size(220, 27)
        Me.TParamMan.TabIndex = 3
        Me.TParamMan.Text = "Parâmetros Manuais"
        Me.TParamMan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TArtigos
        '
        Me.TArtigos.BackColor = System.Drawing.Color.LightGray
        Me.TArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TArtigos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TArtigos.Location = New System.Drawing.Point(10, 300)
        Me.TArtigos.Name = "TArtigos"
        Me.TArtigos.Size = New System.Drawing.Size(220, 27)
        Me.TArtigos.TabIndex = 5
        Me.TArtigos.Text = "Artigos"
        Me.TArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cancelar
        '
        Me.Cancelar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Cancelar.Image = CType(resources.GetObject("Cancelar.Image"), System.Drawing.Image)
        Me.Cancelar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(81, 28)
        Me.Cancelar.Text = "Cancelar"
        '
        'OK
        '
        Me.OK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OK.Image = CType(resources.GetObject("OK.Image"), System.Drawing.Image)
        Me.OK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(51, 28)
        Me.OK.Text = "OK"
        '
        'EditorFormulaSimples
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(408, 338)
        Me.Controls.Add(Me.TArtigos)
        Me.Controls.Add(Me.TParamMan)
        Me.Controls.Add(Me.TParamAuto)
        Me.Controls.Add(Me.TRubricas)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.TApagar)
        Me.Controls.Add(Me.TLimpar)
        Me.Controls.Add(Me.TParFechado)
        Me.Controls.Add(Me.TParAberto)
        Me.Controls.Add(Me.TMais)
        Me.Controls.Add(Me.TMenos)
        Me.Controls.Add(Me.TMultiplicar)
        Me.Controls.Add(Me.TDividir)
        Me.Controls.Add(Me.Formula)
        Me.Controls.Add(Me.T0)
        Me.Controls.Add(Me.TPonto)
        Me.Controls.Add(Me.T7)
        Me.Controls.Add(Me.T8)
        Me.Controls.Add(Me.T9)
        Me.Controls.Add(Me.T6)
        Me.Controls.Add(Me.T5)
        Me.Controls.Add(Me.T4)
        Me.Controls.Add(Me.T3)
        Me.Controls.Add(Me.T2)
        Me.Controls.Add(Me.T1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditorFormulaSimples"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Editor Formula"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents T1 As System.Windows.Forms.Label
    Friend WithEvents T2 As System.Windows.Forms.Label
    Friend WithEvents T3 As System.Windows.Forms.Label
    Friend WithEvents T4 As System.Windows.Forms.Label
    Friend WithEvents T5 As System.Windows.Forms.Label
    Friend WithEvents T6 As System.Windows.Forms.Label
    Friend WithEvents T9 As System.Windows.Forms.Label
    Friend WithEvents T8 As System.Windows.Forms.Label
    Friend WithEvents T7 As System.Windows.Forms.Label
    Friend WithEvents TPonto As System.Windows.Forms.Label
    Friend WithEvents T0 As System.Windows.Forms.Label
    Friend WithEvents Formula As System.Windows.Forms.Label
    Friend WithEvents TDividir As System.Windows.Forms.Label
    Friend WithEvents TMultiplicar As System.Windows.Forms.Label
    Friend WithEvents TMenos As System.Windows.Forms.Label
    Friend WithEvents TMais As System.Windows.Forms.Label
    Friend WithEvents TParAberto As System.Windows.Forms.Label
    Friend WithEvents TParFechado As System.Windows.Forms.Label
    Friend WithEvents TLimpar As System.Windows.Forms.Label
    Friend WithEvents TApagar As System.Windows.Forms.Label
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Cancelar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OK As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TRubricas As System.Windows.Forms.Label
    Friend WithEvents TParamAuto As System.Windows.Forms.Label
    Friend WithEvents TParamMan As System.Windows.Forms.Label
    Friend WithEvents TArtigos As System.Windows.Forms.Label
End Class
