<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CargaTrab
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
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.LBPeriodo = New System.Windows.Forms.Label()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.LVCargaTrab = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Calcular = New System.Windows.Forms.Button()
        Me.GBCargaTrab = New System.Windows.Forms.GroupBox()
        Me.TBLCargaTrab = New System.Windows.Forms.TableLayoutPanel()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.ChartCargaTrab = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.OpMateriais = New System.Windows.Forms.RadioButton()
        Me.OpMaoObra = New System.Windows.Forms.RadioButton()
        Me.ActualizarListagem = New System.Windows.Forms.Button()
        Me.GBCargaTrab.SuspendLayout()
        Me.TBLCargaTrab.SuspendLayout()
        CType(Me.ChartCargaTrab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBPeriodo
        '
        Me.LBPeriodo.AutoSize = True
        Me.LBPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBPeriodo.Location = New System.Drawing.Point(600, 34)
        Me.LBPeriodo.Name = "LBPeriodo"
        Me.LBPeriodo.Size = New System.Drawing.Size(48, 13)
        Me.LBPeriodo.TabIndex = 2
        Me.LBPeriodo.Text = "Período:"
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(756, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 6
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(662, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 4
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(659, 16)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(27, 13)
        Me.LBDataInicio.TabIndex = 3
        Me.LBDataInicio.Text = "De:"
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(756, 16)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(19, 13)
        Me.LBDataFim.TabIndex = 5
        Me.LBDataFim.Text = "A:"
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Location = New System.Drawing.Point(789, 469)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 3
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LVCargaTrab
        '
        Me.LVCargaTrab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVCargaTrab.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVCargaTrab.FullRowSelect = True
        Me.LVCargaTrab.HideSelection = False
        Me.LVCargaTrab.Location = New System.Drawing.Point(3, 3)
        Me.LVCargaTrab.MultiSelect = False
        Me.LVCargaTrab.Name = "LVCargaTrab"
        Me.LVCargaTrab.ShowItemToolTips = True
        Me.LVCargaTrab.Size = New System.Drawing.Size(405, 210)
        Me.LVCargaTrab.SmallImageList = Me.ImageList
        Me.LVCargaTrab.TabIndex = 0
        Me.LVCargaTrab.UseCompatibleStateImageBehavior = False
        Me.LVCargaTrab.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Calcular
        '
        Me.Calcular.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Calcular.Location = New System.Drawing.Point(10, 469)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(75, 23)
        Me.Calcular.TabIndex = 1
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'GBCargaTrab
        '
        Me.GBCargaTrab.Controls.Add(Me.TBLCargaTrab)
        Me.GBCargaTrab.Controls.Add(Me.OpMateriais)
        Me.GBCargaTrab.Controls.Add(Me.OpMaoObra)
        Me.GBCargaTrab.Controls.Add(Me.DataFim)
        Me.GBCargaTrab.Controls.Add(Me.LBDataFim)
        Me.GBCargaTrab.Controls.Add(Me.LBDataInicio)
        Me.GBCargaTrab.Controls.Add(Me.DataInicio)
        Me.GBCargaTrab.Controls.Add(Me.LBPeriodo)
        Me.GBCargaTrab.Location = New System.Drawing.Point(10, 10)
        Me.GBCargaTrab.Name = "GBCargaTrab"
        Me.GBCargaTrab.Size = New System.Drawing.Size(854, 453)
        Me.GBCargaTrab.TabIndex = 0
        Me.GBCargaTrab.TabStop = False
        '
        'TBLCargaTrab
        '
        Me.TBLCargaTrab.ColumnCount = 2
        Me.TBLCargaTrab.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLCargaTrab.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLCargaTrab.Controls.Add(Me.LVOT, 0, 1)
        Me.TBLCargaTrab.Controls.Add(Me.LVCargaTrab, 0, 0)
        Me.TBLCargaTrab.Controls.Add(Me.ChartCargaTrab, 1, 0)
        Me.TBLCargaTrab.Location = New System.Drawing.Point(18, 72)
        Me.TBLCargaTrab.Name = "TBLCargaTrab"
        Me.TBLCargaTrab.RowCount = 2
        Me.TBLCargaTrab.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TBLCargaTrab.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TBLCargaTrab.Size = New System.Drawing.Size(823, 360)
        Me.TBLCargaTrab.TabIndex = 7
        '
        'LVOT
        '
        Me.LVOT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(3, 219)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(405, 138)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 1
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'ChartCargaTrab
        '
        ChartArea1.Name = "ChartArea1"
        Me.ChartCargaTrab.ChartAreas.Add(ChartArea1)
        Me.ChartCargaTrab.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Alignment = System.Drawing.StringAlignment.Center
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend1.IsTextAutoFit = False
        Legend1.Name = "Legend1"
        Legend1.TitleFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartCargaTrab.Legends.Add(Legend1)
        Me.ChartCargaTrab.Location = New System.Drawing.Point(414, 3)
        Me.ChartCargaTrab.Name = "ChartCargaTrab"
        Me.TBLCargaTrab.SetRowSpan(Me.ChartCargaTrab, 2)
        Me.ChartCargaTrab.Size = New System.Drawing.Size(406, 354)
        Me.ChartCargaTrab.TabIndex = 0
        Me.ChartCargaTrab.Text = "Chart1"
        '
        'OpMateriais
        '
        Me.OpMateriais.AutoSize = True
        Me.OpMateriais.Location = New System.Drawing.Point(205, 32)
        Me.OpMateriais.Name = "OpMateriais"
        Me.OpMateriais.Size = New System.Drawing.Size(67, 17)
        Me.OpMateriais.TabIndex = 1
        Me.OpMateriais.TabStop = True
        Me.OpMateriais.Text = "Materiais"
        Me.OpMateriais.UseVisualStyleBackColor = True
        '
        'OpMaoObra
        '
        Me.OpMaoObra.AutoSize = True
        Me.OpMaoObra.Location = New System.Drawing.Point(18, 32)
        Me.OpMaoObra.Name = "OpMaoObra"
        Me.OpMaoObra.Size = New System.Drawing.Size(87, 17)
        Me.OpMaoObra.TabIndex = 0
        Me.OpMaoObra.TabStop = True
        Me.OpMaoObra.Text = "Mão de Obra"
        Me.OpMaoObra.UseVisualStyleBackColor = True
        '
        'ActualizarListagem
        '
        Me.ActualizarListagem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ActualizarListagem.Location = New System.Drawing.Point(94, 469)
        Me.ActualizarListagem.Name = "ActualizarListagem"
        Me.ActualizarListagem.Size = New System.Drawing.Size(140, 23)
        Me.ActualizarListagem.TabIndex = 2
        Me.ActualizarListagem.Text = "Actualizar Listagem"
        Me.ActualizarListagem.UseVisualStyleBackColor = True
        '
        'CargaTrab
        '
        Me.AcceptButton = Me.ActualizarListagem
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(876, 501)
        Me.Controls.Add(Me.ActualizarListagem)
        Me.Controls.Add(Me.GBCargaTrab)
        Me.Controls.Add(Me.Calcular)
        Me.Controls.Add(Me.Fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CargaTrab"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Carga Trabalhos"
        Me.GBCargaTrab.ResumeLayout(False)
        Me.GBCargaTrab.PerformLayout()
        Me.TBLCargaTrab.ResumeLayout(False)
        CType(Me.ChartCargaTrab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Fechar As Button
    Friend WithEvents LVCargaTrab As WindowsControl.ListViewMWW
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataInicio As Label
    Friend WithEvents LBDataFim As Label
    Friend WithEvents LBPeriodo As Label
    Friend WithEvents Calcular As Button
    Friend WithEvents GBCargaTrab As GroupBox
    Friend WithEvents OpMateriais As RadioButton
    Friend WithEvents OpMaoObra As RadioButton
    Friend WithEvents TBLCargaTrab As TableLayoutPanel
    Friend WithEvents ChartCargaTrab As DataVisualization.Charting.Chart
    Friend WithEvents ImageList As ImageList
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents ActualizarListagem As Button
End Class
