<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnaliseABC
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
        Me.GBCriterio = New System.Windows.Forms.GroupBox
        Me.LBObjTotal = New System.Windows.Forms.Label
        Me.LBC = New System.Windows.Forms.Label
        Me.LBB = New System.Windows.Forms.Label
        Me.LBTipoAnalise = New System.Windows.Forms.Label
        Me.LBA = New System.Windows.Forms.Label
        Me.A = New System.Windows.Forms.Label
        Me.C = New System.Windows.Forms.Label
        Me.B = New System.Windows.Forms.Label
        Me.DataFim = New WindowsControl.DateControl
        Me.DataInicio = New WindowsControl.DateControl
        Me.LBDataInicio = New System.Windows.Forms.Label
        Me.LBDataFim = New System.Windows.Forms.Label
        Me.CBTipoAnalise = New System.Windows.Forms.ComboBox
        Me.Fechar = New System.Windows.Forms.Button
        Me.LVAnalisesA = New WindowsControl.ListViewMWW
        Me.Imprimir = New System.Windows.Forms.Button
        Me.Calcular = New System.Windows.Forms.Button
        Me.ActualizarListagem = New System.Windows.Forms.Button
        Me.TBAnalise = New System.Windows.Forms.TabControl
        Me.TBA = New System.Windows.Forms.TabPage
        Me.GBA = New System.Windows.Forms.GroupBox
        Me.LBTotalCA = New System.Windows.Forms.Label
        Me.TotalCA = New System.Windows.Forms.Label
        Me.LBTotalA = New System.Windows.Forms.Label
        Me.LBClasseA = New System.Windows.Forms.Label
        Me.TotalA = New System.Windows.Forms.Label
        Me.TBB = New System.Windows.Forms.TabPage
        Me.GBB = New System.Windows.Forms.GroupBox
        Me.LBTotalCB = New System.Windows.Forms.Label
        Me.TotalCB = New System.Windows.Forms.Label
        Me.LBTotalB = New System.Windows.Forms.Label
        Me.LBClasseB = New System.Windows.Forms.Label
        Me.TotalB = New System.Windows.Forms.Label
        Me.LVAnalisesB = New WindowsControl.ListViewMWW
        Me.TBC = New System.Windows.Forms.TabPage
        Me.GBC = New System.Windows.Forms.GroupBox
        Me.LBTotalCC = New System.Windows.Forms.Label
        Me.TotalCC = New System.Windows.Forms.Label
        Me.LBTotalC = New System.Windows.Forms.Label
        Me.LBClasseC = New System.Windows.Forms.Label
        Me.TotalC = New System.Windows.Forms.Label
        Me.LVAnalisesC = New WindowsControl.ListViewMWW
        Me.GBCriterio.SuspendLayout()
        Me.TBAnalise.SuspendLayout()
        Me.TBA.SuspendLayout()
        Me.GBA.SuspendLayout()
        Me.TBB.SuspendLayout()
        Me.GBB.SuspendLayout()
        Me.TBC.SuspendLayout()
        Me.GBC.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBCriterio
        '
        Me.GBCriterio.BackColor = System.Drawing.SystemColors.Control
        Me.GBCriterio.Controls.Add(Me.LBObjTotal)
        Me.GBCriterio.Controls.Add(Me.LBC)
        Me.GBCriterio.Controls.Add(Me.LBB)
        Me.GBCriterio.Controls.Add(Me.LBTipoAnalise)
        Me.GBCriterio.Controls.Add(Me.LBA)
        Me.GBCriterio.Controls.Add(Me.A)
        Me.GBCriterio.Controls.Add(Me.C)
        Me.GBCriterio.Controls.Add(Me.B)
        Me.GBCriterio.Controls.Add(Me.DataFim)
        Me.GBCriterio.Controls.Add(Me.DataInicio)
        Me.GBCriterio.Controls.Add(Me.LBDataInicio)
        Me.GBCriterio.Controls.Add(Me.LBDataFim)
        Me.GBCriterio.Controls.Add(Me.CBTipoAnalise)
        Me.GBCriterio.Location = New System.Drawing.Point(16, 16)
        Me.GBCriterio.Name = "GBCriterio"
        Me.GBCriterio.Size = New System.Drawing.Size(618, 90)
        Me.GBCriterio.TabIndex = 0
        Me.GBCriterio.TabStop = False
        '
        'LBObjTotal
        '
        Me.LBObjTotal.AutoSize = True
        Me.LBObjTotal.Location = New System.Drawing.Point(18, 62)
        Me.LBObjTotal.Name = "LBObjTotal"
        Me.LBObjTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBObjTotal.TabIndex = 12
        Me.LBObjTotal.Text = "Total Objectos"
        '
        'LBC
        '
        Me.LBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBC.Location = New System.Drawing.Point(560, 16)
        Me.LBC.Name = "LBC"
        Me.LBC.Size = New System.Drawing.Size(40, 13)
        Me.LBC.TabIndex = 10
        Me.LBC.Text = "C"
        Me.LBC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBB
        '
        Me.LBB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBB.Location = New System.Drawing.Point(500, 16)
        Me.LBB.Name = "LBB"
        Me.LBB.Size = New System.Drawing.Size(40, 13)
        Me.LBB.TabIndex = 8
        Me.LBB.Text = "B"
        Me.LBB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBTipoAnalise
        '
        Me.LBTipoAnalise.AutoSize = True
        Me.LBTipoAnalise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTipoAnalise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTipoAnalise.Location = New System.Drawing.Point(215, 16)
        Me.LBTipoAnalise.Name = "LBTipoAnalise"
        Me.LBTipoAnalise.Size = New System.Drawing.Size(68, 13)
        Me.LBTipoAnalise.TabIndex = 4
        Me.LBTipoAnalise.Text = "Tipo Análise:"
        '
        'LBA
        '
        Me.LBA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBA.Location = New System.Drawing.Point(440, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(40, 13)
        Me.LBA.TabIndex = 6
        Me.LBA.Text = "A"
        Me.LBA.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'A
        '
        Me.A.BackColor = System.Drawing.Color.White
        Me.A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.A.ForeColor = System.Drawing.SystemColors.ControlText
        Me.A.Location = New System.Drawing.Point(440, 32)
        Me.A.Name = "A"
        Me.A.Size = New System.Drawing.Size(40, 20)
        Me.A.TabIndex = 7
        Me.A.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C
        '
        Me.C.BackColor = System.Drawing.Color.White
        Me.C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C.Location = New System.Drawing.Point(560, 32)
        Me.C.Name = "C"
        Me.C.Size = New System.Drawing.Size(40, 20)
        Me.C.TabIndex = 11
        Me.C.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B
        '
        Me.B.BackColor = System.Drawing.Color.White
        Me.B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B.ForeColor = System.Drawing.SystemColors.ControlText
        Me.B.Location = New System.Drawing.Point(500, 32)
        Me.B.Name = "B"
        Me.B.Size = New System.Drawing.Size(40, 20)
        Me.B.TabIndex = 9
        Me.B.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(118, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 3
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(18, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 1
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(15, 16)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(27, 13)
        Me.LBDataInicio.TabIndex = 0
        Me.LBDataInicio.Text = "De:"
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(118, 16)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(19, 13)
        Me.LBDataFim.TabIndex = 2
        Me.LBDataFim.Text = "A:"
        '
        'CBTipoAnalise
        '
        Me.CBTipoAnalise.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoAnalise.FormattingEnabled = True
        Me.CBTipoAnalise.Location = New System.Drawing.Point(218, 32)
        Me.CBTipoAnalise.MaxLength = 20
        Me.CBTipoAnalise.Name = "CBTipoAnalise"
        Me.CBTipoAnalise.Size = New System.Drawing.Size(200, 21)
        Me.CBTipoAnalise.TabIndex = 5
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Location = New System.Drawing.Point(555, 546)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 5
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LVAnalisesA
        '
        Me.LVAnalisesA.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVAnalisesA.FullRowSelect = True
        Me.LVAnalisesA.HideSelection = False
        Me.LVAnalisesA.Location = New System.Drawing.Point(16, 32)
        Me.LVAnalisesA.MultiSelect = False
        Me.LVAnalisesA.Name = "LVAnalisesA"
        Me.LVAnalisesA.ShowItemToolTips = True
        Me.LVAnalisesA.Size = New System.Drawing.Size(554, 290)
        Me.LVAnalisesA.TabIndex = 0
        Me.LVAnalisesA.UseCompatibleStateImageBehavior = False
        '
        'Imprimir
        '
        Me.Imprimir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Imprimir.Location = New System.Drawing.Point(474, 546)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 4
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Calcular
        '
        Me.Calcular.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Calcular.Location = New System.Drawing.Point(393, 546)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(75, 23)
        Me.Calcular.TabIndex = 3
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'ActualizarListagem
        '
        Me.ActualizarListagem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ActualizarListagem.Location = New System.Drawing.Point(16, 546)
        Me.ActualizarListagem.Name = "ActualizarListagem"
        Me.ActualizarListagem.Size = New System.Drawing.Size(180, 23)
        Me.ActualizarListagem.TabIndex = 2
        Me.ActualizarListagem.Text = "Actualizar Listagem - Classe A"
        Me.ActualizarListagem.UseVisualStyleBackColor = True
        '
        'TBAnalise
        '
        Me.TBAnalise.Controls.Add(Me.TBA)
        Me.TBAnalise.Controls.Add(Me.TBB)
        Me.TBAnalise.Controls.Add(Me.TBC)
        Me.TBAnalise.Location = New System.Drawing.Point(16, 120)
        Me.TBAnalise.Name = "TBAnalise"
        Me.TBAnalise.SelectedIndex = 0
        Me.TBAnalise.Size = New System.Drawing.Size(618, 420)
        Me.TBAnalise.TabIndex = 1
        '
        'TBA
        '
        Me.TBA.Controls.Add(Me.GBA)
        Me.TBA.Location = New System.Drawing.Point(4, 22)
        Me.TBA.Name = "TBA"
        Me.TBA.Padding = New System.Windows.Forms.Padding(3)
        Me.TBA.Size = New System.Drawing.Size(610, 394)
        Me.TBA.TabIndex = 0
        Me.TBA.Text = "Classe A"
        Me.TBA.UseVisualStyleBackColor = True
        '
        'GBA
        '
        Me.GBA.Controls.Add(Me.LBTotalCA)
        Me.GBA.Controls.Add(Me.TotalCA)
        Me.GBA.Controls.Add(Me.LBTotalA)
        Me.GBA.Controls.Add(Me.LBClasseA)
        Me.GBA.Controls.Add(Me.TotalA)
        Me.GBA.Controls.Add(Me.LVAnalisesA)
        Me.GBA.Location = New System.Drawing.Point(12, 10)
        Me.GBA.Name = "GBA"
        Me.GBA.Size = New System.Drawing.Size(584, 374)
        Me.GBA.TabIndex = 0
        Me.GBA.TabStop = False
        '
        'LBTotalCA
        '
        Me.LBTotalCA.AutoSize = True
        Me.LBTotalCA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalCA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalCA.Location = New System.Drawing.Point(267, 326)
        Me.LBTotalCA.Name = "LBTotalCA"
        Me.LBTotalCA.Size = New System.Drawing.Size(78, 13)
        Me.LBTotalCA.TabIndex = 2
        Me.LBTotalCA.Text = "Total Classe A:"
        Me.LBTotalCA.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TotalCA
        '
        Me.TotalCA.BackColor = System.Drawing.Color.White
        Me.TotalCA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalCA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalCA.Location = New System.Drawing.Point(270, 342)
        Me.TotalCA.Name = "TotalCA"
        Me.TotalCA.Size = New System.Drawing.Size(140, 20)
        Me.TotalCA.TabIndex = 3
        Me.TotalCA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotalA
        '
        Me.LBTotalA.AutoSize = True
        Me.LBTotalA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalA.Location = New System.Drawing.Point(427, 326)
        Me.LBTotalA.Name = "LBTotalA"
        Me.LBTotalA.Size = New System.Drawing.Size(34, 13)
        Me.LBTotalA.TabIndex = 4
        Me.LBTotalA.Text = "Total:"
        Me.LBTotalA.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBClasseA
        '
        Me.LBClasseA.AutoSize = True
        Me.LBClasseA.Location = New System.Drawing.Point(16, 344)
        Me.LBClasseA.Name = "LBClasseA"
        Me.LBClasseA.Size = New System.Drawing.Size(59, 13)
        Me.LBClasseA.TabIndex = 1
        Me.LBClasseA.Text = "Objectos A"
        '
        'TotalA
        '
        Me.TotalA.BackColor = System.Drawing.Color.White
        Me.TotalA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalA.Location = New System.Drawing.Point(430, 342)
        Me.TotalA.Name = "TotalA"
        Me.TotalA.Size = New System.Drawing.Size(140, 20)
        Me.TotalA.TabIndex = 5
        Me.TotalA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBB
        '
        Me.TBB.Controls.Add(Me.GBB)
        Me.TBB.Location = New System.Drawing.Point(4, 22)
        Me.TBB.Name = "TBB"
        Me.TBB.Padding = New System.Windows.Forms.Padding(3)
        Me.TBB.Size = New System.Drawing.Size(610, 394)
        Me.TBB.TabIndex = 1
        Me.TBB.Text = "Classe B"
        Me.TBB.UseVisualStyleBackColor = True
        '
        'GBB
        '
        Me.GBB.Controls.Add(Me.LBTotalCB)
        Me.GBB.Controls.Add(Me.TotalCB)
        Me.GBB.Controls.Add(Me.LBTotalB)
        Me.GBB.Controls.Add(Me.LBClasseB)
        Me.GBB.Controls.Add(Me.TotalB)
        Me.GBB.Controls.Add(Me.LVAnalisesB)
        Me.GBB.Location = New System.Drawing.Point(12, 10)
        Me.GBB.Name = "GBB"
        Me.GBB.Size = New System.Drawing.Size(584, 374)
        Me.GBB.TabIndex = 0
        Me.GBB.TabStop = False
        '
        'LBTotalCB
        '
        Me.LBTotalCB.AutoSize = True
        Me.LBTotalCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalCB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalCB.Location = New System.Drawing.Point(267, 326)
        Me.LBTotalCB.Name = "LBTotalCB"
        Me.LBTotalCB.Size = New System.Drawing.Size(78, 13)
        Me.LBTotalCB.TabIndex = 2
        Me.LBTotalCB.Text = "Total Classe B:"
        Me.LBTotalCB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TotalCB
        '
        Me.TotalCB.BackColor = System.Drawing.Color.White
        Me.TotalCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalCB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalCB.Location = New System.Drawing.Point(270, 342)
        Me.TotalCB.Name = "TotalCB"
        Me.TotalCB.Size = New System.Drawing.Size(140, 20)
        Me.TotalCB.TabIndex = 3
        Me.TotalCB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotalB
        '
        Me.LBTotalB.AutoSize = True
        Me.LBTotalB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalB.Location = New System.Drawing.Point(427, 326)
        Me.LBTotalB.Name = "LBTotalB"
        Me.LBTotalB.Size = New System.Drawing.Size(34, 13)
        Me.LBTotalB.TabIndex = 4
        Me.LBTotalB.Text = "Total:"
        Me.LBTotalB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBClasseB
        '
        Me.LBClasseB.AutoSize = True
        Me.LBClasseB.Location = New System.Drawing.Point(16, 344)
        Me.LBClasseB.Name = "LBClasseB"
        Me.LBClasseB.Size = New System.Drawing.Size(59, 13)
        Me.LBClasseB.TabIndex = 1
        Me.LBClasseB.Text = "Objectos B"
        '
        'TotalB
        '
        Me.TotalB.BackColor = System.Drawing.Color.White
        Me.TotalB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalB.Location = New System.Drawing.Point(430, 342)
        Me.TotalB.Name = "TotalB"
        Me.TotalB.Size = New System.Drawing.Size(140, 20)
        Me.TotalB.TabIndex = 5
        Me.TotalB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVAnalisesB
        '
        Me.LVAnalisesB.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVAnalisesB.FullRowSelect = True
        Me.LVAnalisesB.HideSelection = False
        Me.LVAnalisesB.Location = New System.Drawing.Point(16, 32)
        Me.LVAnalisesB.MultiSelect = False
        Me.LVAnalisesB.Name = "LVAnalisesB"
        Me.LVAnalisesB.ShowItemToolTips = True
        Me.LVAnalisesB.Size = New System.Drawing.Size(554, 290)
        Me.LVAnalisesB.TabIndex = 0
        Me.LVAnalisesB.UseCompatibleStateImageBehavior = False
        '
        'TBC
        '
        Me.TBC.Controls.Add(Me.GBC)
        Me.TBC.Location = New System.Drawing.Point(4, 22)
        Me.TBC.Name = "TBC"
        Me.TBC.Size = New System.Drawing.Size(610, 394)
        Me.TBC.TabIndex = 2
        Me.TBC.Text = "Classe C"
        Me.TBC.UseVisualStyleBackColor = True
        '
        'GBC
        '
        Me.GBC.Controls.Add(Me.LBTotalCC)
        Me.GBC.Controls.Add(Me.TotalCC)
        Me.GBC.Controls.Add(Me.LBTotalC)
        Me.GBC.Controls.Add(Me.LBClasseC)
        Me.GBC.Controls.Add(Me.TotalC)
        Me.GBC.Controls.Add(Me.LVAnalisesC)
        Me.GBC.Location = New System.Drawing.Point(12, 10)
        Me.GBC.Name = "GBC"
        Me.GBC.Size = New System.Drawing.Size(584, 374)
        Me.GBC.TabIndex = 0
        Me.GBC.TabStop = False
        '
        'LBTotalCC
        '
        Me.LBTotalCC.AutoSize = True
        Me.LBTotalCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalCC.Location = New System.Drawing.Point(267, 326)
        Me.LBTotalCC.Name = "LBTotalCC"
        Me.LBTotalCC.Size = New System.Drawing.Size(78, 13)
        Me.LBTotalCC.TabIndex = 2
        Me.LBTotalCC.Text = "Total Classe C:"
        Me.LBTotalCC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TotalCC
        '
        Me.TotalCC.BackColor = System.Drawing.Color.White
        Me.TotalCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalCC.Location = New System.Drawing.Point(270, 342)
        Me.TotalCC.Name = "TotalCC"
        Me.TotalCC.Size = New System.Drawing.Size(140, 20)
        Me.TotalCC.TabIndex = 3
        Me.TotalCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotalC
        '
        Me.LBTotalC.AutoSize = True
        Me.LBTotalC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalC.Location = New System.Drawing.Point(427, 326)
        Me.LBTotalC.Name = "LBTotalC"
        Me.LBTotalC.Size = New System.Drawing.Size(34, 13)
        Me.LBTotalC.TabIndex = 4
        Me.LBTotalC.Text = "Total:"
        Me.LBTotalC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBClasseC
        '
        Me.LBClasseC.AutoSize = True
        Me.LBClasseC.Location = New System.Drawing.Point(16, 344)
        Me.LBClasseC.Name = "LBClasseC"
        Me.LBClasseC.Size = New System.Drawing.Size(59, 13)
        Me.LBClasseC.TabIndex = 1
        Me.LBClasseC.Text = "Objectos C"
        '
        'TotalC
        '
        Me.TotalC.BackColor = System.Drawing.Color.White
        Me.TotalC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalC.Location = New System.Drawing.Point(430, 342)
        Me.TotalC.Name = "TotalC"
        Me.TotalC.Size = New System.Drawing.Size(140, 20)
        Me.TotalC.TabIndex = 5
        Me.TotalC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVAnalisesC
        '
        Me.LVAnalisesC.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVAnalisesC.FullRowSelect = True
        Me.LVAnalisesC.HideSelection = False
        Me.LVAnalisesC.Location = New System.Drawing.Point(16, 32)
        Me.LVAnalisesC.MultiSelect = False
        Me.LVAnalisesC.Name = "LVAnalisesC"
        Me.LVAnalisesC.ShowItemToolTips = True
        Me.LVAnalisesC.Size = New System.Drawing.Size(554, 290)
        Me.LVAnalisesC.TabIndex = 0
        Me.LVAnalisesC.UseCompatibleStateImageBehavior = False
        '
        'AnaliseABC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(648, 581)
        Me.Controls.Add(Me.TBAnalise)
        Me.Controls.Add(Me.ActualizarListagem)
        Me.Controls.Add(Me.Calcular)
        Me.Controls.Add(Me.Imprimir)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GBCriterio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AnaliseABC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Análise ABC"
        Me.GBCriterio.ResumeLayout(False)
        Me.GBCriterio.PerformLayout()
        Me.TBAnalise.ResumeLayout(False)
        Me.TBA.ResumeLayout(False)
        Me.GBA.ResumeLayout(False)
        Me.GBA.PerformLayout()
        Me.TBB.ResumeLayout(False)
        Me.GBB.ResumeLayout(False)
        Me.GBB.PerformLayout()
        Me.TBC.ResumeLayout(False)
        Me.GBC.ResumeLayout(False)
        Me.GBC.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBCriterio As System.Windows.Forms.GroupBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents LVAnalisesA As WindowsControl.ListViewMWW
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents CBTipoAnalise As System.Windows.Forms.ComboBox
    Friend WithEvents C As System.Windows.Forms.Label
    Friend WithEvents B As System.Windows.Forms.Label
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents Calcular As System.Windows.Forms.Button
    Friend WithEvents ActualizarListagem As System.Windows.Forms.Button
    Friend WithEvents TBAnalise As System.Windows.Forms.TabControl
    Friend WithEvents TBA As System.Windows.Forms.TabPage
    Friend WithEvents TBB As System.Windows.Forms.TabPage
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents A As System.Windows.Forms.Label
    Friend WithEvents LBTipoAnalise As System.Windows.Forms.Label
    Friend WithEvents LBC As System.Windows.Forms.Label
    Friend WithEvents LBB As System.Windows.Forms.Label
    Friend WithEvents TBC As System.Windows.Forms.TabPage
    Friend WithEvents GBA As System.Windows.Forms.GroupBox
    Friend WithEvents LBClasseA As System.Windows.Forms.Label
    Friend WithEvents LBTotalA As System.Windows.Forms.Label
    Friend WithEvents TotalA As System.Windows.Forms.Label
    Friend WithEvents LBObjTotal As System.Windows.Forms.Label
    Friend WithEvents LBTotalCA As System.Windows.Forms.Label
    Friend WithEvents TotalCA As System.Windows.Forms.Label
    Friend WithEvents GBB As System.Windows.Forms.GroupBox
    Friend WithEvents LBTotalCB As System.Windows.Forms.Label
    Friend WithEvents TotalCB As System.Windows.Forms.Label
    Friend WithEvents LBTotalB As System.Windows.Forms.Label
    Friend WithEvents LBClasseB As System.Windows.Forms.Label
    Friend WithEvents TotalB As System.Windows.Forms.Label
    Friend WithEvents LVAnalisesB As WindowsControl.ListViewMWW
    Friend WithEvents GBC As System.Windows.Forms.GroupBox
    Friend WithEvents LBTotalCC As System.Windows.Forms.Label
    Friend WithEvents TotalCC As System.Windows.Forms.Label
    Friend WithEvents LBTotalC As System.Windows.Forms.Label
    Friend WithEvents LBClasseC As System.Windows.Forms.Label
    Friend WithEvents TotalC As System.Windows.Forms.Label
    Friend WithEvents LVAnalisesC As WindowsControl.ListViewMWW
End Class
