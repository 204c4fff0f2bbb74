<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConversorMoedaArz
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConversorMoedaArz))
        Me.CBMoeda = New System.Windows.Forms.ComboBox()
        Me.ValorInicial = New System.Windows.Forms.TextBox()
        Me.LBValorFinal = New System.Windows.Forms.Label()
        Me.LBConversao = New System.Windows.Forms.Label()
        Me.PBOK = New System.Windows.Forms.PictureBox()
        Me.PBCancelar = New System.Windows.Forms.PictureBox()
        Me.LBMoeda = New System.Windows.Forms.Label()
        Me.LBValorInicial = New System.Windows.Forms.Label()
        Me.UNDInicial = New System.Windows.Forms.Label()
        Me.UNDFinal = New System.Windows.Forms.Label()
        Me.ValorFinal = New System.Windows.Forms.Label()
        CType(Me.PBOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBCancelar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CBMoeda
        '
        Me.CBMoeda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBMoeda.FormattingEnabled = True
        Me.CBMoeda.Location = New System.Drawing.Point(12, 22)
        Me.CBMoeda.Name = "CBMoeda"
        Me.CBMoeda.Size = New System.Drawing.Size(200, 21)
        Me.CBMoeda.TabIndex = 1
        '
        'ValorInicial
        '
        Me.ValorInicial.Location = New System.Drawing.Point(12, 62)
        Me.ValorInicial.Name = "ValorInicial"
        Me.ValorInicial.Size = New System.Drawing.Size(150, 20)
        Me.ValorInicial.TabIndex = 3
        Me.ValorInicial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBValorFinal
        '
        Me.LBValorFinal.AutoSize = True
        Me.LBValorFinal.Location = New System.Drawing.Point(9, 86)
        Me.LBValorFinal.Name = "LBValorFinal"
        Me.LBValorFinal.Size = New System.Drawing.Size(59, 13)
        Me.LBValorFinal.TabIndex = 5
        Me.LBValorFinal.Text = "Valor Final:"
        '
        'LBConversao
        '
        Me.LBConversao.AutoSize = True
        Me.LBConversao.Location = New System.Drawing.Point(12, 138)
        Me.LBConversao.Name = "LBConversao"
        Me.LBConversao.Size = New System.Drawing.Size(0, 13)
        Me.LBConversao.TabIndex = 8
        '
        'PBOK
        '
        Me.PBOK.Image = CType(resources.GetObject("PBOK.Image"), System.Drawing.Image)
        Me.PBOK.Location = New System.Drawing.Point(162, 132)
        Me.PBOK.Name = "PBOK"
        Me.PBOK.Size = New System.Drawing.Size(24, 24)
        Me.PBOK.TabIndex = 4
        Me.PBOK.TabStop = False
        '
        'PBCancelar
        '
        Me.PBCancelar.Image = CType(resources.GetObject("PBCancelar.Image"), System.Drawing.Image)
        Me.PBCancelar.Location = New System.Drawing.Point(192, 132)
        Me.PBCancelar.Name = "PBCancelar"
        Me.PBCancelar.Size = New System.Drawing.Size(24, 24)
        Me.PBCancelar.TabIndex = 5
        Me.PBCancelar.TabStop = False
        '
        'LBMoeda
        '
        Me.LBMoeda.AutoSize = True
        Me.LBMoeda.Location = New System.Drawing.Point(12, 6)
        Me.LBMoeda.Name = "LBMoeda"
        Me.LBMoeda.Size = New System.Drawing.Size(43, 13)
        Me.LBMoeda.TabIndex = 0
        Me.LBMoeda.Text = "Moeda:"
        '
        'LBValorInicial
        '
        Me.LBValorInicial.AutoSize = True
        Me.LBValorInicial.Location = New System.Drawing.Point(9, 46)
        Me.LBValorInicial.Name = "LBValorInicial"
        Me.LBValorInicial.Size = New System.Drawing.Size(64, 13)
        Me.LBValorInicial.TabIndex = 2
        Me.LBValorInicial.Text = "Valor Inicial:"
        '
        'UNDInicial
        '
        Me.UNDInicial.Location = New System.Drawing.Point(172, 62)
        Me.UNDInicial.Name = "UNDInicial"
        Me.UNDInicial.Size = New System.Drawing.Size(40, 20)
        Me.UNDInicial.TabIndex = 4
        Me.UNDInicial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UNDFinal
        '
        Me.UNDFinal.Location = New System.Drawing.Point(172, 102)
        Me.UNDFinal.Name = "UNDFinal"
        Me.UNDFinal.Size = New System.Drawing.Size(40, 20)
        Me.UNDFinal.TabIndex = 7
        Me.UNDFinal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ValorFinal
        '
        Me.ValorFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorFinal.Location = New System.Drawing.Point(12, 102)
        Me.ValorFinal.Name = "ValorFinal"
        Me.ValorFinal.Size = New System.Drawing.Size(150, 20)
        Me.ValorFinal.TabIndex = 6
        Me.ValorFinal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ConversorMoedaArz
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(226, 164)
        Me.ControlBox = False
        Me.Controls.Add(Me.ValorFinal)
        Me.Controls.Add(Me.UNDFinal)
        Me.Controls.Add(Me.UNDInicial)
        Me.Controls.Add(Me.LBValorInicial)
        Me.Controls.Add(Me.LBMoeda)
        Me.Controls.Add(Me.PBCancelar)
        Me.Controls.Add(Me.PBOK)
        Me.Controls.Add(Me.LBConversao)
        Me.Controls.Add(Me.LBValorFinal)
        Me.Controls.Add(Me.ValorInicial)
        Me.Controls.Add(Me.CBMoeda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "ConversorMoedaArz"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ConversorMoedaArz"
        CType(Me.PBOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBCancelar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CBMoeda As System.Windows.Forms.ComboBox
    Friend WithEvents ValorInicial As System.Windows.Forms.TextBox
    Friend WithEvents LBValorFinal As System.Windows.Forms.Label
    Friend WithEvents LBConversao As System.Windows.Forms.Label
    Friend WithEvents PBOK As System.Windows.Forms.PictureBox
    Friend WithEvents PBCancelar As System.Windows.Forms.PictureBox
    Friend WithEvents LBMoeda As System.Windows.Forms.Label
    Friend WithEvents LBValorInicial As System.Windows.Forms.Label
    Friend WithEvents UNDInicial As Label
    Friend WithEvents UNDFinal As Label
    Friend WithEvents ValorFinal As Label
End Class
