<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOrcManut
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegOrcManut))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.SCOrcManut = New System.Windows.Forms.SplitContainer()
        Me.TVRubricas = New WindowsControl.TreeViewMS()
        Me.CMRubricas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExpandirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FecharMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBTotalOrcamento = New System.Windows.Forms.Label()
        Me.TotOrcamento = New System.Windows.Forms.Label()
        Me.LBRubricas = New System.Windows.Forms.Label()
        Me.LVCentrosCusto = New WindowsControl.ListViewMWW()
        Me.CMCenCusto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBCenCusto = New System.Windows.Forms.Label()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.LBTotCenCusto = New System.Windows.Forms.Label()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.TotCenCusto = New System.Windows.Forms.Label()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBDscOrcamento = New System.Windows.Forms.Label()
        Me.DscOrcamento = New System.Windows.Forms.TextBox()
        Me.LBCodOrcamento = New System.Windows.Forms.Label()
        Me.CodOrcamento = New System.Windows.Forms.TextBox()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        CType(Me.SCOrcManut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCOrcManut.Panel1.SuspendLayout()
        Me.SCOrcManut.Panel2.SuspendLayout()
        Me.SCOrcManut.SuspendLayout()
        Me.CMRubricas.SuspendLayout()
        Me.CMCenCusto.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.SCOrcManut)
        Me.GB1.Controls.Add(Me.LBDataFim)
        Me.GB1.Controls.Add(Me.LBDataInicio)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBDscOrcamento)
        Me.GB1.Controls.Add(Me.DscOrcamento)
        Me.GB1.Controls.Add(Me.LBCodOrcamento)
        Me.GB1.Controls.Add(Me.CodOrcamento)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(870, 620)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'SCOrcManut
        '
        Me.SCOrcManut.Location = New System.Drawing.Point(18, 80)
        Me.SCOrcManut.Name = "SCOrcManut"
        '
        'SCOrcManut.Panel1
        '
        Me.SCOrcManut.Panel1.Controls.Add(Me.TVRubricas)
        Me.SCOrcManut.Panel1.Controls.Add(Me.LBTotalOrcamento)
        Me.SCOrcManut.Panel1.Controls.Add(Me.TotOrcamento)
        Me.SCOrcManut.Panel1.Controls.Add(Me.LBRubricas)
        '
        'SCOrcManut.Panel2
        '
        Me.SCOrcManut.Panel2.Controls.Add(Me.LVCentrosCusto)
        Me.SCOrcManut.Panel2.Controls.Add(Me.LBCenCusto)
        Me.SCOrcManut.Panel2.Controls.Add(Me.Incluir)
        Me.SCOrcManut.Panel2.Controls.Add(Me.LBTotCenCusto)
        Me.SCOrcManut.Panel2.Controls.Add(Me.Abrir)
        Me.SCOrcManut.Panel2.Controls.Add(Me.TotCenCusto)
        Me.SCOrcManut.Panel2.Controls.Add(Me.Excluir)
        Me.SCOrcManut.Size = New System.Drawing.Size(832, 524)
        Me.SCOrcManut.SplitterDistance = 300
        Me.SCOrcManut.SplitterWidth = 6
        Me.SCOrcManut.TabIndex = 8
        Me.SCOrcManut.TabStop = False
        '
        'TVRubricas
        '
        Me.TVRubricas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TVRubricas.ContextMenuStrip = Me.CMRubricas
        Me.TVRubricas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVRubricas.HideSelection = False
        Me.TVRubricas.ImageIndex = 0
        Me.TVRubricas.ImageList = Me.ImageList
        Me.TVRubricas.Location = New System.Drawing.Point(0, 27)
        Me.TVRubricas.Name = "TVRubricas"
        Me.TVRubricas.SelectedImageIndex = 0
        Me.TVRubricas.SelectedNodes = CType(resources.GetObject("TVRubricas.SelectedNodes"), System.Collections.ArrayList)
        Me.TVRubricas.ShowLines = False
        Me.TVRubricas.ShowNodeToolTips = True
        Me.TVRubricas.Size = New System.Drawing.Size(300, 452)
        Me.TVRubricas.TabIndex = 1
        '
        'CMRubricas
        '
        Me.CMRubricas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpandirMenuItem, Me.FecharMenuItem})
        Me.CMRubricas.Name = "CMRubricas"
        Me.CMRubricas.Size = New System.Drawing.Size(151, 48)
        '
        'ExpandirMenuItem
        '
        Me.ExpandirMenuItem.Image = CType(resources.GetObject("ExpandirMenuItem.Image"), System.Drawing.Image)
        Me.ExpandirMenuItem.Name = "ExpandirMenuItem"
        Me.ExpandirMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ExpandirMenuItem.Text = "Expandir Tudo"
        '
        'FecharMenuItem
        '
        Me.FecharMenuItem.Image = CType(resources.GetObject("FecharMenuItem.Image"), System.Drawing.Image)
        Me.FecharMenuItem.Name = "FecharMenuItem"
        Me.FecharMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.FecharMenuItem.Text = "Fechar Tudo"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBTotalOrcamento
        '
        Me.LBTotalOrcamento.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBTotalOrcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotalOrcamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotalOrcamento.Location = New System.Drawing.Point(49, 487)
        Me.LBTotalOrcamento.Name = "LBTotalOrcamento"
        Me.LBTotalOrcamento.Size = New System.Drawing.Size(120, 20)
        Me.LBTotalOrcamento.TabIndex = 2
        Me.LBTotalOrcamento.Text = "Total Orçamento:"
        Me.LBTotalOrcamento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TotOrcamento
        '
        Me.TotOrcamento.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotOrcamento.BackColor = System.Drawing.SystemColors.Control
        Me.TotOrcamento.Location = New System.Drawing.Point(175, 487)
        Me.TotOrcamento.Name = "TotOrcamento"
        Me.TotOrcamento.Size = New System.Drawing.Size(120, 20)
        Me.TotOrcamento.TabIndex = 3
        Me.TotOrcamento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBRubricas
        '
        Me.LBRubricas.AutoSize = True
        Me.LBRubricas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRubricas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRubricas.Location = New System.Drawing.Point(4, 8)
        Me.LBRubricas.Name = "LBRubricas"
        Me.LBRubricas.Size = New System.Drawing.Size(52, 13)
        Me.LBRubricas.TabIndex = 0
        Me.LBRubricas.Text = "Rubricas:"
        '
        'LVCentrosCusto
        '
        Me.LVCentrosCusto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVCentrosCusto.ContextMenuStrip = Me.CMCenCusto
        Me.LVCentrosCusto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVCentrosCusto.FullRowSelect = True
        Me.LVCentrosCusto.HideSelection = False
        Me.LVCentrosCusto.Location = New System.Drawing.Point(0, 26)
        Me.LVCentrosCusto.MultiSelect = False
        Me.LVCentrosCusto.Name = "LVCentrosCusto"
        Me.LVCentrosCusto.ShowItemToolTips = True
        Me.LVCentrosCusto.Size = New System.Drawing.Size(520, 453)
        Me.LVCentrosCusto.TabIndex = 1
        Me.LVCentrosCusto.UseCompatibleStateImageBehavior = False
        '
        'CMCenCusto
        '
        Me.CMCenCusto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem})
        Me.CMCenCusto.Name = "CMIndManut"
        Me.CMCenCusto.Size = New System.Drawing.Size(133, 70)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'LBCenCusto
        '
        Me.LBCenCusto.AutoSize = True
        Me.LBCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCenCusto.Location = New System.Drawing.Point(4, 8)
        Me.LBCenCusto.Name = "LBCenCusto"
        Me.LBCenCusto.Size = New System.Drawing.Size(76, 13)
        Me.LBCenCusto.TabIndex = 0
        Me.LBCenCusto.Text = "Centros Custo:"
        '
        'Incluir
        '
        Me.Incluir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(12, 486)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 2
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'LBTotCenCusto
        '
        Me.LBTotCenCusto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBTotCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTotCenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTotCenCusto.Location = New System.Drawing.Point(284, 487)
        Me.LBTotCenCusto.Name = "LBTotCenCusto"
        Me.LBTotCenCusto.Size = New System.Drawing.Size(100, 20)
        Me.LBTotCenCusto.TabIndex = 5
        Me.LBTotCenCusto.Text = "Total:"
        Me.LBTotCenCusto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Abrir
        '
        Me.Abrir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(45, 486)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 3
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'TotCenCusto
        '
        Me.TotCenCusto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotCenCusto.BackColor = System.Drawing.SystemColors.Control
        Me.TotCenCusto.Location = New System.Drawing.Point(393, 487)
        Me.TotCenCusto.Name = "TotCenCusto"
        Me.TotCenCusto.Size = New System.Drawing.Size(120, 20)
        Me.TotCenCusto.TabIndex = 6
        Me.TotCenCusto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Excluir
        '
        Me.Excluir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(78, 486)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 4
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(762, 24)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(30, 13)
        Me.LBDataFim.TabIndex = 6
        Me.LBDataFim.Text = "Fim:"
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(667, 24)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(44, 13)
        Me.LBDataInicio.TabIndex = 4
        Me.LBDataInicio.Text = "Início:"
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(765, 40)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 7
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(670, 40)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 5
        '
        'LBDscOrcamento
        '
        Me.LBDscOrcamento.AutoSize = True
        Me.LBDscOrcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscOrcamento.ForeColor = System.Drawing.Color.Brown
        Me.LBDscOrcamento.Location = New System.Drawing.Point(125, 24)
        Me.LBDscOrcamento.Name = "LBDscOrcamento"
        Me.LBDscOrcamento.Size = New System.Drawing.Size(68, 13)
        Me.LBDscOrcamento.TabIndex = 2
        Me.LBDscOrcamento.Text = "Descrição:"
        '
        'DscOrcamento
        '
        Me.DscOrcamento.Location = New System.Drawing.Point(128, 40)
        Me.DscOrcamento.MaxLength = 200
        Me.DscOrcamento.Name = "DscOrcamento"
        Me.DscOrcamento.Size = New System.Drawing.Size(530, 20)
        Me.DscOrcamento.TabIndex = 3
        '
        'LBCodOrcamento
        '
        Me.LBCodOrcamento.AutoSize = True
        Me.LBCodOrcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOrcamento.ForeColor = System.Drawing.Color.Brown
        Me.LBCodOrcamento.Location = New System.Drawing.Point(15, 24)
        Me.LBCodOrcamento.Name = "LBCodOrcamento"
        Me.LBCodOrcamento.Size = New System.Drawing.Size(50, 13)
        Me.LBCodOrcamento.TabIndex = 0
        Me.LBCodOrcamento.Text = "Código:"
        '
        'CodOrcamento
        '
        Me.CodOrcamento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOrcamento.Location = New System.Drawing.Point(18, 40)
        Me.CodOrcamento.MaxLength = 20
        Me.CodOrcamento.Name = "CodOrcamento"
        Me.CodOrcamento.Size = New System.Drawing.Size(100, 20)
        Me.CodOrcamento.TabIndex = 1
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(807, 636)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(726, 636)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(645, 636)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveFirst.Location = New System.Drawing.Point(10, 636)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Registo.Location = New System.Drawing.Point(72, 636)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveLast.Location = New System.Drawing.Point(199, 636)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MovePrevious.Location = New System.Drawing.Point(41, 636)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveNext.Location = New System.Drawing.Point(168, 636)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'RegOrcManut
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(894, 668)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 496)
        Me.Name = "RegOrcManut"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orçamento"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.SCOrcManut.Panel1.ResumeLayout(False)
        Me.SCOrcManut.Panel1.PerformLayout()
        Me.SCOrcManut.Panel2.ResumeLayout(False)
        Me.SCOrcManut.Panel2.PerformLayout()
        CType(Me.SCOrcManut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCOrcManut.ResumeLayout(False)
        Me.CMRubricas.ResumeLayout(False)
        Me.CMCenCusto.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBDscOrcamento As System.Windows.Forms.Label
    Friend WithEvents DscOrcamento As System.Windows.Forms.TextBox
    Friend WithEvents LBCodOrcamento As System.Windows.Forms.Label
    Friend WithEvents CodOrcamento As System.Windows.Forms.TextBox
    Friend WithEvents LVCentrosCusto As WindowsControl.ListViewMWW
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CMCenCusto As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents TVRubricas As WindowsControl.TreeViewMS
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBRubricas As System.Windows.Forms.Label
    Friend WithEvents LBCenCusto As System.Windows.Forms.Label
    Friend WithEvents TotCenCusto As System.Windows.Forms.Label
    Friend WithEvents TotOrcamento As System.Windows.Forms.Label
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents LBTotalOrcamento As System.Windows.Forms.Label
    Friend WithEvents LBTotCenCusto As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents CMRubricas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExpandirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FecharMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SCOrcManut As System.Windows.Forms.SplitContainer
End Class
