<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preferencias
    Inherits System.Windows.Forms.Form

    'O Form substitui o método Dispose para limpar a lista de componentes.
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Preferencias))
        Me.SCPreferencias = New System.Windows.Forms.SplitContainer()
        Me.TBLPreferencias = New System.Windows.Forms.TableLayoutPanel()
        Me.PBPreferencias = New System.Windows.Forms.PictureBox()
        Me.LBPreferencias = New System.Windows.Forms.Label()
        Me.LBReqCmp = New System.Windows.Forms.Label()
        Me.LBReqMat = New System.Windows.Forms.Label()
        Me.LBPedMan = New System.Windows.Forms.Label()
        Me.LBTrabalhos = New System.Windows.Forms.Label()
        Me.LBGeral = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TBLReqCmp = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLReqCmp01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosCmpAlerta = New System.Windows.Forms.CheckBox()
        Me.TBLReqMat = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLReqMat01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosMatAlerta = New System.Windows.Forms.CheckBox()
        Me.TBLPedidosMan = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLPedidosMan01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosManAlerta = New System.Windows.Forms.CheckBox()
        Me.TBLTrabalhos = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLTrabalhosPlanGraf = New System.Windows.Forms.TableLayoutPanel()
        Me.CBEsclaTempo = New System.Windows.Forms.ComboBox()
        Me.CBPrimeiroDia = New System.Windows.Forms.ComboBox()
        Me.LBEscalaTempo = New System.Windows.Forms.Label()
        Me.LBPrimeiroDia = New System.Windows.Forms.Label()
        Me.LBPlanGraf = New System.Windows.Forms.Label()
        Me.TBLTrabalhosOTTerminar = New System.Windows.Forms.TableLayoutPanel()
        Me.CBOTEncerrar = New System.Windows.Forms.CheckBox()
        Me.CBOTRegMaoObraSug = New System.Windows.Forms.CheckBox()
        Me.CBOTIndisponibilidades = New System.Windows.Forms.CheckBox()
        Me.LBOTTerminar = New System.Windows.Forms.Label()
        Me.TBLGeral = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLGeralIdioma = New System.Windows.Forms.TableLayoutPanel()
        Me.CBGravarAuto = New System.Windows.Forms.CheckBox()
        Me.CBIdioma = New System.Windows.Forms.ComboBox()
        Me.LBIdioma = New System.Windows.Forms.Label()
        Me.TBLGeralRelatorios = New System.Windows.Forms.TableLayoutPanel()
        Me.CBFecharRelatorios = New System.Windows.Forms.CheckBox()
        Me.SelRelatorios = New System.Windows.Forms.Button()
        Me.LocRelatorios = New System.Windows.Forms.TextBox()
        Me.LBRelatorios = New System.Windows.Forms.Label()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SCPreferencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCPreferencias.Panel1.SuspendLayout()
        Me.SCPreferencias.Panel2.SuspendLayout()
        Me.SCPreferencias.SuspendLayout()
        Me.TBLPreferencias.SuspendLayout()
        CType(Me.PBPreferencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TBLReqCmp.SuspendLayout()
        Me.TBLReqCmp01.SuspendLayout()
        Me.TBLReqMat.SuspendLayout()
        Me.TBLReqMat01.SuspendLayout()
        Me.TBLPedidosMan.SuspendLayout()
        Me.TBLPedidosMan01.SuspendLayout()
        Me.TBLTrabalhos.SuspendLayout()
        Me.TBLTrabalhosPlanGraf.SuspendLayout()
        Me.TBLTrabalhosOTTerminar.SuspendLayout()
        Me.TBLGeral.SuspendLayout()
        Me.TBLGeralIdioma.SuspendLayout()
        Me.TBLGeralRelatorios.SuspendLayout()
        Me.SuspendLayout()
        '
        'SCPreferencias
        '
        Me.SCPreferencias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCPreferencias.BackColor = System.Drawing.SystemColors.Control
        Me.SCPreferencias.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SCPreferencias.IsSplitterFixed = True
        Me.SCPreferencias.Location = New System.Drawing.Point(0, 0)
        Me.SCPreferencias.Name = "SCPreferencias"
        '
        'SCPreferencias.Panel1
        '
        Me.SCPreferencias.Panel1.Controls.Add(Me.TBLPreferencias)
        '
        'SCPreferencias.Panel2
        '
        Me.SCPreferencias.Panel2.Controls.Add(Me.Panel1)
        Me.SCPreferencias.Panel2.Controls.Add(Me.LBTitulo)
        Me.SCPreferencias.Size = New System.Drawing.Size(984, 526)
        Me.SCPreferencias.SplitterDistance = 261
        Me.SCPreferencias.SplitterWidth = 1
        Me.SCPreferencias.TabIndex = 0
        Me.SCPreferencias.TabStop = False
        '
        'TBLPreferencias
        '
        Me.TBLPreferencias.ColumnCount = 2
        Me.TBLPreferencias.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLPreferencias.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPreferencias.Controls.Add(Me.PBPreferencias, 0, 0)
        Me.TBLPreferencias.Controls.Add(Me.LBPreferencias, 1, 0)
        Me.TBLPreferencias.Controls.Add(Me.LBReqCmp, 0, 5)
        Me.TBLPreferencias.Controls.Add(Me.LBReqMat, 0, 4)
        Me.TBLPreferencias.Controls.Add(Me.LBPedMan, 0, 3)
        Me.TBLPreferencias.Controls.Add(Me.LBTrabalhos, 0, 2)
        Me.TBLPreferencias.Controls.Add(Me.LBGeral, 0, 1)
        Me.TBLPreferencias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLPreferencias.Location = New System.Drawing.Point(0, 0)
        Me.TBLPreferencias.Name = "TBLPreferencias"
        Me.TBLPreferencias.RowCount = 8
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPreferencias.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPreferencias.Size = New System.Drawing.Size(261, 526)
        Me.TBLPreferencias.TabIndex = 0
        '
        'PBPreferencias
        '
        Me.PBPreferencias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBPreferencias.Image = CType(resources.GetObject("PBPreferencias.Image"), System.Drawing.Image)
        Me.PBPreferencias.Location = New System.Drawing.Point(3, 3)
        Me.PBPreferencias.Name = "PBPreferencias"
        Me.PBPreferencias.Size = New System.Drawing.Size(44, 44)
        Me.PBPreferencias.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBPreferencias.TabIndex = 14
        Me.PBPreferencias.TabStop = False
        '
        'LBPreferencias
        '
        Me.LBPreferencias.AutoSize = True
        Me.LBPreferencias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBPreferencias.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPreferencias.Location = New System.Drawing.Point(53, 0)
        Me.LBPreferencias.Name = "LBPreferencias"
        Me.LBPreferencias.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.LBPreferencias.Size = New System.Drawing.Size(205, 50)
        Me.LBPreferencias.TabIndex = 0
        Me.LBPreferencias.Text = "Preferências"
        Me.LBPreferencias.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBReqCmp
        '
        Me.LBReqCmp.AutoSize = True
        Me.TBLPreferencias.SetColumnSpan(Me.LBReqCmp, 2)
        Me.LBReqCmp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBReqCmp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReqCmp.Location = New System.Drawing.Point(3, 210)
        Me.LBReqCmp.Name = "LBReqCmp"
        Me.LBReqCmp.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBReqCmp.Size = New System.Drawing.Size(255, 40)
        Me.LBReqCmp.TabIndex = 5
        Me.LBReqCmp.Text = "Pedidos Compra"
        Me.LBReqCmp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBReqMat
        '
        Me.LBReqMat.AutoSize = True
        Me.TBLPreferencias.SetColumnSpan(Me.LBReqMat, 2)
        Me.LBReqMat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBReqMat.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReqMat.Location = New System.Drawing.Point(3, 170)
        Me.LBReqMat.Name = "LBReqMat"
        Me.LBReqMat.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBReqMat.Size = New System.Drawing.Size(255, 40)
        Me.LBReqMat.TabIndex = 4
        Me.LBReqMat.Text = "Pedidos Materiais"
        Me.LBReqMat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPedMan
        '
        Me.LBPedMan.AutoSize = True
        Me.TBLPreferencias.SetColumnSpan(Me.LBPedMan, 2)
        Me.LBPedMan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBPedMan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedMan.Location = New System.Drawing.Point(3, 130)
        Me.LBPedMan.Name = "LBPedMan"
        Me.LBPedMan.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBPedMan.Size = New System.Drawing.Size(255, 40)
        Me.LBPedMan.TabIndex = 3
        Me.LBPedMan.Text = "Pedidos Manutenção"
        Me.LBPedMan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBTrabalhos
        '
        Me.LBTrabalhos.AutoSize = True
        Me.TBLPreferencias.SetColumnSpan(Me.LBTrabalhos, 2)
        Me.LBTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBTrabalhos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTrabalhos.Location = New System.Drawing.Point(3, 90)
        Me.LBTrabalhos.Name = "LBTrabalhos"
        Me.LBTrabalhos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBTrabalhos.Size = New System.Drawing.Size(255, 40)
        Me.LBTrabalhos.TabIndex = 2
        Me.LBTrabalhos.Text = "Trabalhos"
        Me.LBTrabalhos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBGeral
        '
        Me.LBGeral.AutoSize = True
        Me.TBLPreferencias.SetColumnSpan(Me.LBGeral, 2)
        Me.LBGeral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBGeral.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBGeral.Location = New System.Drawing.Point(3, 50)
        Me.LBGeral.Name = "LBGeral"
        Me.LBGeral.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBGeral.Size = New System.Drawing.Size(255, 40)
        Me.LBGeral.TabIndex = 1
        Me.LBGeral.Text = "Geral"
        Me.LBGeral.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TBLReqCmp)
        Me.Panel1.Controls.Add(Me.TBLReqMat)
        Me.Panel1.Controls.Add(Me.TBLPedidosMan)
        Me.Panel1.Controls.Add(Me.TBLTrabalhos)
        Me.Panel1.Controls.Add(Me.TBLGeral)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(722, 476)
        Me.Panel1.TabIndex = 1
        '
        'TBLReqCmp
        '
        Me.TBLReqCmp.AutoSize = True
        Me.TBLReqCmp.ColumnCount = 1
        Me.TBLReqCmp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqCmp.Controls.Add(Me.TBLReqCmp01, 0, 0)
        Me.TBLReqCmp.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmp.Location = New System.Drawing.Point(0, 636)
        Me.TBLReqCmp.Name = "TBLReqCmp"
        Me.TBLReqCmp.RowCount = 1
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp.Size = New System.Drawing.Size(705, 46)
        Me.TBLReqCmp.TabIndex = 9
        '
        'TBLReqCmp01
        '
        Me.TBLReqCmp01.AutoSize = True
        Me.TBLReqCmp01.ColumnCount = 1
        Me.TBLReqCmp01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqCmp01.Controls.Add(Me.CBPedidosCmpAlerta, 0, 0)
        Me.TBLReqCmp01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmp01.Location = New System.Drawing.Point(3, 3)
        Me.TBLReqCmp01.Name = "TBLReqCmp01"
        Me.TBLReqCmp01.RowCount = 1
        Me.TBLReqCmp01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqCmp01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp01.Size = New System.Drawing.Size(699, 40)
        Me.TBLReqCmp01.TabIndex = 2
        '
        'CBPedidosCmpAlerta
        '
        Me.CBPedidosCmpAlerta.AutoSize = True
        Me.CBPedidosCmpAlerta.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosCmpAlerta.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosCmpAlerta.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosCmpAlerta.Name = "CBPedidosCmpAlerta"
        Me.CBPedidosCmpAlerta.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosCmpAlerta.Size = New System.Drawing.Size(393, 25)
        Me.CBPedidosCmpAlerta.TabIndex = 0
        Me.CBPedidosCmpAlerta.Text = "Mostrar alerta quando for recebido Pedido Compra"
        Me.CBPedidosCmpAlerta.UseVisualStyleBackColor = True
        '
        'TBLReqMat
        '
        Me.TBLReqMat.AutoSize = True
        Me.TBLReqMat.ColumnCount = 1
        Me.TBLReqMat.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqMat.Controls.Add(Me.TBLReqMat01, 0, 0)
        Me.TBLReqMat.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqMat.Location = New System.Drawing.Point(0, 590)
        Me.TBLReqMat.Name = "TBLReqMat"
        Me.TBLReqMat.RowCount = 1
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat.Size = New System.Drawing.Size(705, 46)
        Me.TBLReqMat.TabIndex = 7
        '
        'TBLReqMat01
        '
        Me.TBLReqMat01.AutoSize = True
        Me.TBLReqMat01.ColumnCount = 1
        Me.TBLReqMat01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqMat01.Controls.Add(Me.CBPedidosMatAlerta, 0, 0)
        Me.TBLReqMat01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqMat01.Location = New System.Drawing.Point(3, 3)
        Me.TBLReqMat01.Name = "TBLReqMat01"
        Me.TBLReqMat01.RowCount = 1
        Me.TBLReqMat01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqMat01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat01.Size = New System.Drawing.Size(699, 40)
        Me.TBLReqMat01.TabIndex = 1
        '
        'CBPedidosMatAlerta
        '
        Me.CBPedidosMatAlerta.AutoSize = True
        Me.CBPedidosMatAlerta.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosMatAlerta.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosMatAlerta.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosMatAlerta.Name = "CBPedidosMatAlerta"
        Me.CBPedidosMatAlerta.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosMatAlerta.Size = New System.Drawing.Size(404, 25)
        Me.CBPedidosMatAlerta.TabIndex = 0
        Me.CBPedidosMatAlerta.Text = "Mostrar alerta quando for recebido Pedido Armazém"
        Me.CBPedidosMatAlerta.UseVisualStyleBackColor = True
        '
        'TBLPedidosMan
        '
        Me.TBLPedidosMan.AutoSize = True
        Me.TBLPedidosMan.ColumnCount = 1
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan01, 0, 0)
        Me.TBLPedidosMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan.Location = New System.Drawing.Point(0, 544)
        Me.TBLPedidosMan.Name = "TBLPedidosMan"
        Me.TBLPedidosMan.RowCount = 1
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.Size = New System.Drawing.Size(705, 46)
        Me.TBLPedidosMan.TabIndex = 5
        '
        'TBLPedidosMan01
        '
        Me.TBLPedidosMan01.AutoSize = True
        Me.TBLPedidosMan01.ColumnCount = 1
        Me.TBLPedidosMan01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan01.Controls.Add(Me.CBPedidosManAlerta, 0, 0)
        Me.TBLPedidosMan01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan01.Location = New System.Drawing.Point(3, 3)
        Me.TBLPedidosMan01.Name = "TBLPedidosMan01"
        Me.TBLPedidosMan01.RowCount = 1
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan01.Size = New System.Drawing.Size(699, 40)
        Me.TBLPedidosMan01.TabIndex = 0
        '
        'CBPedidosManAlerta
        '
        Me.CBPedidosManAlerta.AutoSize = True
        Me.CBPedidosManAlerta.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosManAlerta.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosManAlerta.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosManAlerta.Name = "CBPedidosManAlerta"
        Me.CBPedidosManAlerta.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosManAlerta.Size = New System.Drawing.Size(423, 25)
        Me.CBPedidosManAlerta.TabIndex = 0
        Me.CBPedidosManAlerta.Text = "Mostrar alerta quando for recebido Pedido Manutenção"
        Me.CBPedidosManAlerta.UseVisualStyleBackColor = True
        '
        'TBLTrabalhos
        '
        Me.TBLTrabalhos.AutoSize = True
        Me.TBLTrabalhos.ColumnCount = 1
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosPlanGraf, 0, 0)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosOTTerminar, 0, 1)
        Me.TBLTrabalhos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhos.Location = New System.Drawing.Point(0, 252)
        Me.TBLTrabalhos.Name = "TBLTrabalhos"
        Me.TBLTrabalhos.RowCount = 2
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhos.Size = New System.Drawing.Size(705, 292)
        Me.TBLTrabalhos.TabIndex = 4
        '
        'TBLTrabalhosPlanGraf
        '
        Me.TBLTrabalhosPlanGraf.AutoSize = True
        Me.TBLTrabalhosPlanGraf.ColumnCount = 2
        Me.TBLTrabalhosPlanGraf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 280.0!))
        Me.TBLTrabalhosPlanGraf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosPlanGraf.Controls.Add(Me.CBEsclaTempo, 2, 1)
        Me.TBLTrabalhosPlanGraf.Controls.Add(Me.CBPrimeiroDia, 1, 2)
        Me.TBLTrabalhosPlanGraf.Controls.Add(Me.LBEscalaTempo, 0, 1)
        Me.TBLTrabalhosPlanGraf.Controls.Add(Me.LBPrimeiroDia, 0, 2)
        Me.TBLTrabalhosPlanGraf.Controls.Add(Me.LBPlanGraf, 0, 0)
        Me.TBLTrabalhosPlanGraf.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosPlanGraf.Location = New System.Drawing.Point(3, 3)
        Me.TBLTrabalhosPlanGraf.Name = "TBLTrabalhosPlanGraf"
        Me.TBLTrabalhosPlanGraf.RowCount = 3
        Me.TBLTrabalhosPlanGraf.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosPlanGraf.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosPlanGraf.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosPlanGraf.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosPlanGraf.Size = New System.Drawing.Size(699, 120)
        Me.TBLTrabalhosPlanGraf.TabIndex = 4
        '
        'CBEsclaTempo
        '
        Me.CBEsclaTempo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBEsclaTempo.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBEsclaTempo.FormattingEnabled = True
        Me.CBEsclaTempo.Location = New System.Drawing.Point(295, 48)
        Me.CBEsclaTempo.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBEsclaTempo.Name = "CBEsclaTempo"
        Me.CBEsclaTempo.Size = New System.Drawing.Size(200, 25)
        Me.CBEsclaTempo.TabIndex = 2
        '
        'CBPrimeiroDia
        '
        Me.CBPrimeiroDia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPrimeiroDia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBPrimeiroDia.FormattingEnabled = True
        Me.CBPrimeiroDia.Location = New System.Drawing.Point(295, 88)
        Me.CBPrimeiroDia.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBPrimeiroDia.Name = "CBPrimeiroDia"
        Me.CBPrimeiroDia.Size = New System.Drawing.Size(200, 25)
        Me.CBPrimeiroDia.TabIndex = 4
        '
        'LBEscalaTempo
        '
        Me.LBEscalaTempo.BackColor = System.Drawing.Color.White
        Me.LBEscalaTempo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBEscalaTempo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEscalaTempo.Location = New System.Drawing.Point(3, 40)
        Me.LBEscalaTempo.Name = "LBEscalaTempo"
        Me.LBEscalaTempo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBEscalaTempo.Size = New System.Drawing.Size(274, 40)
        Me.LBEscalaTempo.TabIndex = 1
        Me.LBEscalaTempo.Text = "Escala Tempo Calendário"
        Me.LBEscalaTempo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPrimeiroDia
        '
        Me.LBPrimeiroDia.BackColor = System.Drawing.Color.White
        Me.LBPrimeiroDia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPrimeiroDia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrimeiroDia.Location = New System.Drawing.Point(3, 80)
        Me.LBPrimeiroDia.Name = "LBPrimeiroDia"
        Me.LBPrimeiroDia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPrimeiroDia.Size = New System.Drawing.Size(274, 40)
        Me.LBPrimeiroDia.TabIndex = 3
        Me.LBPrimeiroDia.Text = "Primeiro Dia Semana"
        Me.LBPrimeiroDia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPlanGraf
        '
        Me.LBPlanGraf.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosPlanGraf.SetColumnSpan(Me.LBPlanGraf, 5)
        Me.LBPlanGraf.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPlanGraf.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPlanGraf.Location = New System.Drawing.Point(3, 0)
        Me.LBPlanGraf.Name = "LBPlanGraf"
        Me.LBPlanGraf.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPlanGraf.Size = New System.Drawing.Size(693, 40)
        Me.LBPlanGraf.TabIndex = 0
        Me.LBPlanGraf.Text = "Planemaento Gráfico"
        Me.LBPlanGraf.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLTrabalhosOTTerminar
        '
        Me.TBLTrabalhosOTTerminar.AutoSize = True
        Me.TBLTrabalhosOTTerminar.ColumnCount = 1
        Me.TBLTrabalhosOTTerminar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.CBOTEncerrar, 0, 3)
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.CBOTRegMaoObraSug, 0, 2)
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.CBOTIndisponibilidades, 0, 1)
        Me.TBLTrabalhosOTTerminar.Controls.Add(Me.LBOTTerminar, 0, 0)
        Me.TBLTrabalhosOTTerminar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosOTTerminar.Location = New System.Drawing.Point(3, 129)
        Me.TBLTrabalhosOTTerminar.Name = "TBLTrabalhosOTTerminar"
        Me.TBLTrabalhosOTTerminar.RowCount = 4
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosOTTerminar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhosOTTerminar.Size = New System.Drawing.Size(699, 160)
        Me.TBLTrabalhosOTTerminar.TabIndex = 5
        '
        'CBOTEncerrar
        '
        Me.CBOTEncerrar.AutoSize = True
        Me.CBOTEncerrar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTEncerrar.Location = New System.Drawing.Point(10, 130)
        Me.CBOTEncerrar.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTEncerrar.Name = "CBOTEncerrar"
        Me.CBOTEncerrar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTEncerrar.Size = New System.Drawing.Size(278, 25)
        Me.CBOTEncerrar.TabIndex = 3
        Me.CBOTEncerrar.Text = "Mostrar alerta ao Encerrar uma OT"
        Me.CBOTEncerrar.UseVisualStyleBackColor = True
        '
        'CBOTRegMaoObraSug
        '
        Me.CBOTRegMaoObraSug.AutoSize = True
        Me.CBOTRegMaoObraSug.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTRegMaoObraSug.Location = New System.Drawing.Point(10, 90)
        Me.CBOTRegMaoObraSug.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTRegMaoObraSug.Name = "CBOTRegMaoObraSug"
        Me.CBOTRegMaoObraSug.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTRegMaoObraSug.Size = New System.Drawing.Size(519, 25)
        Me.CBOTRegMaoObraSug.TabIndex = 2
        Me.CBOTRegMaoObraSug.Text = "Mostrar alerta para efetuar Registo Mão de Obra ao terminar uma OT"
        Me.CBOTRegMaoObraSug.UseVisualStyleBackColor = True
        '
        'CBOTIndisponibilidades
        '
        Me.CBOTIndisponibilidades.AutoSize = True
        Me.CBOTIndisponibilidades.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBOTIndisponibilidades.Location = New System.Drawing.Point(10, 50)
        Me.CBOTIndisponibilidades.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTIndisponibilidades.Name = "CBOTIndisponibilidades"
        Me.CBOTIndisponibilidades.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBOTIndisponibilidades.Size = New System.Drawing.Size(521, 25)
        Me.CBOTIndisponibilidades.TabIndex = 1
        Me.CBOTIndisponibilidades.Text = "Mostrar alerta para registar as Indisponibilidades ao terminar uma OT"
        Me.CBOTIndisponibilidades.UseVisualStyleBackColor = True
        '
        'LBOTTerminar
        '
        Me.LBOTTerminar.BackColor = System.Drawing.Color.White
        Me.TBLTrabalhosOTTerminar.SetColumnSpan(Me.LBOTTerminar, 2)
        Me.LBOTTerminar.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTTerminar.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTTerminar.Location = New System.Drawing.Point(3, 0)
        Me.LBOTTerminar.Name = "LBOTTerminar"
        Me.LBOTTerminar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTTerminar.Size = New System.Drawing.Size(693, 40)
        Me.LBOTTerminar.TabIndex = 0
        Me.LBOTTerminar.Text = "Terminar OT"
        Me.LBOTTerminar.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLGeral
        '
        Me.TBLGeral.AutoSize = True
        Me.TBLGeral.ColumnCount = 1
        Me.TBLGeral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeral.Controls.Add(Me.TBLGeralIdioma, 0, 0)
        Me.TBLGeral.Controls.Add(Me.TBLGeralRelatorios, 0, 1)
        Me.TBLGeral.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeral.Location = New System.Drawing.Point(0, 0)
        Me.TBLGeral.Name = "TBLGeral"
        Me.TBLGeral.RowCount = 2
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLGeral.Size = New System.Drawing.Size(705, 252)
        Me.TBLGeral.TabIndex = 1
        '
        'TBLGeralIdioma
        '
        Me.TBLGeralIdioma.AutoSize = True
        Me.TBLGeralIdioma.ColumnCount = 1
        Me.TBLGeralIdioma.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeralIdioma.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLGeralIdioma.Controls.Add(Me.CBGravarAuto, 0, 2)
        Me.TBLGeralIdioma.Controls.Add(Me.CBIdioma, 0, 1)
        Me.TBLGeralIdioma.Controls.Add(Me.LBIdioma, 0, 0)
        Me.TBLGeralIdioma.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralIdioma.Location = New System.Drawing.Point(3, 3)
        Me.TBLGeralIdioma.Name = "TBLGeralIdioma"
        Me.TBLGeralIdioma.RowCount = 3
        Me.TBLGeralIdioma.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralIdioma.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralIdioma.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralIdioma.Size = New System.Drawing.Size(699, 120)
        Me.TBLGeralIdioma.TabIndex = 0
        '
        'CBGravarAuto
        '
        Me.CBGravarAuto.AutoSize = True
        Me.CBGravarAuto.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBGravarAuto.Location = New System.Drawing.Point(10, 90)
        Me.CBGravarAuto.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBGravarAuto.Name = "CBGravarAuto"
        Me.CBGravarAuto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBGravarAuto.Size = New System.Drawing.Size(338, 25)
        Me.CBGravarAuto.TabIndex = 2
        Me.CBGravarAuto.Text = "Gravar automaticamente registos alterados"
        Me.CBGravarAuto.UseVisualStyleBackColor = True
        '
        'CBIdioma
        '
        Me.CBIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBIdioma.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CBIdioma.FormattingEnabled = True
        Me.CBIdioma.Location = New System.Drawing.Point(15, 48)
        Me.CBIdioma.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CBIdioma.Name = "CBIdioma"
        Me.CBIdioma.Size = New System.Drawing.Size(200, 25)
        Me.CBIdioma.TabIndex = 1
        '
        'LBIdioma
        '
        Me.LBIdioma.BackColor = System.Drawing.Color.White
        Me.LBIdioma.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBIdioma.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBIdioma.Location = New System.Drawing.Point(3, 0)
        Me.LBIdioma.Name = "LBIdioma"
        Me.LBIdioma.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBIdioma.Size = New System.Drawing.Size(693, 40)
        Me.LBIdioma.TabIndex = 0
        Me.LBIdioma.Text = "Idioma Aplicação"
        Me.LBIdioma.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBLGeralRelatorios
        '
        Me.TBLGeralRelatorios.AutoSize = True
        Me.TBLGeralRelatorios.ColumnCount = 2
        Me.TBLGeralRelatorios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 500.0!))
        Me.TBLGeralRelatorios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLGeralRelatorios.Controls.Add(Me.CBFecharRelatorios, 0, 2)
        Me.TBLGeralRelatorios.Controls.Add(Me.SelRelatorios, 1, 1)
        Me.TBLGeralRelatorios.Controls.Add(Me.LocRelatorios, 0, 1)
        Me.TBLGeralRelatorios.Controls.Add(Me.LBRelatorios, 0, 0)
        Me.TBLGeralRelatorios.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLGeralRelatorios.Location = New System.Drawing.Point(3, 129)
        Me.TBLGeralRelatorios.Name = "TBLGeralRelatorios"
        Me.TBLGeralRelatorios.RowCount = 3
        Me.TBLGeralRelatorios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralRelatorios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralRelatorios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLGeralRelatorios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLGeralRelatorios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLGeralRelatorios.Size = New System.Drawing.Size(699, 120)
        Me.TBLGeralRelatorios.TabIndex = 1
        '
        'CBFecharRelatorios
        '
        Me.CBFecharRelatorios.AutoSize = True
        Me.TBLGeralRelatorios.SetColumnSpan(Me.CBFecharRelatorios, 2)
        Me.CBFecharRelatorios.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBFecharRelatorios.Location = New System.Drawing.Point(10, 90)
        Me.CBFecharRelatorios.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBFecharRelatorios.Name = "CBFecharRelatorios"
        Me.CBFecharRelatorios.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBFecharRelatorios.Size = New System.Drawing.Size(634, 25)
        Me.CBFecharRelatorios.TabIndex = 3
        Me.CBFecharRelatorios.Text = "Fechar automaticamente formulário após visualizar e/ou imprimir relatório impress" & _
    "ão"
        Me.CBFecharRelatorios.UseVisualStyleBackColor = True
        '
        'SelRelatorios
        '
        Me.SelRelatorios.Image = CType(resources.GetObject("SelRelatorios.Image"), System.Drawing.Image)
        Me.SelRelatorios.Location = New System.Drawing.Point(503, 48)
        Me.SelRelatorios.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.SelRelatorios.Name = "SelRelatorios"
        Me.SelRelatorios.Size = New System.Drawing.Size(30, 23)
        Me.SelRelatorios.TabIndex = 2
        Me.SelRelatorios.UseVisualStyleBackColor = True
        '
        'LocRelatorios
        '
        Me.LocRelatorios.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocRelatorios.Location = New System.Drawing.Point(15, 48)
        Me.LocRelatorios.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.LocRelatorios.MaxLength = 255
        Me.LocRelatorios.Name = "LocRelatorios"
        Me.LocRelatorios.Size = New System.Drawing.Size(475, 25)
        Me.LocRelatorios.TabIndex = 1
        '
        'LBRelatorios
        '
        Me.LBRelatorios.BackColor = System.Drawing.Color.White
        Me.TBLGeralRelatorios.SetColumnSpan(Me.LBRelatorios, 2)
        Me.LBRelatorios.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRelatorios.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRelatorios.Location = New System.Drawing.Point(3, 0)
        Me.LBRelatorios.Name = "LBRelatorios"
        Me.LBRelatorios.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRelatorios.Size = New System.Drawing.Size(693, 40)
        Me.LBRelatorios.TabIndex = 0
        Me.LBRelatorios.Text = "Relatórios Impressão"
        Me.LBRelatorios.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBTitulo
        '
        Me.LBTitulo.BackColor = System.Drawing.Color.White
        Me.LBTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTitulo.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.Location = New System.Drawing.Point(0, 0)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBTitulo.Size = New System.Drawing.Size(722, 50)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Geral"
        Me.LBTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(810, 532)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(80, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancelar.Location = New System.Drawing.Point(896, 532)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(80, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Preferencias
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.SCPreferencias)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(840, 400)
        Me.Name = "Preferencias"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferências"
        Me.SCPreferencias.Panel1.ResumeLayout(False)
        Me.SCPreferencias.Panel2.ResumeLayout(False)
        CType(Me.SCPreferencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCPreferencias.ResumeLayout(False)
        Me.TBLPreferencias.ResumeLayout(False)
        Me.TBLPreferencias.PerformLayout()
        CType(Me.PBPreferencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TBLReqCmp.ResumeLayout(False)
        Me.TBLReqCmp.PerformLayout()
        Me.TBLReqCmp01.ResumeLayout(False)
        Me.TBLReqCmp01.PerformLayout()
        Me.TBLReqMat.ResumeLayout(False)
        Me.TBLReqMat.PerformLayout()
        Me.TBLReqMat01.ResumeLayout(False)
        Me.TBLReqMat01.PerformLayout()
        Me.TBLPedidosMan.ResumeLayout(False)
        Me.TBLPedidosMan.PerformLayout()
        Me.TBLPedidosMan01.ResumeLayout(False)
        Me.TBLPedidosMan01.PerformLayout()
        Me.TBLTrabalhos.ResumeLayout(False)
        Me.TBLTrabalhos.PerformLayout()
        Me.TBLTrabalhosPlanGraf.ResumeLayout(False)
        Me.TBLTrabalhosOTTerminar.ResumeLayout(False)
        Me.TBLTrabalhosOTTerminar.PerformLayout()
        Me.TBLGeral.ResumeLayout(False)
        Me.TBLGeral.PerformLayout()
        Me.TBLGeralIdioma.ResumeLayout(False)
        Me.TBLGeralIdioma.PerformLayout()
        Me.TBLGeralRelatorios.ResumeLayout(False)
        Me.TBLGeralRelatorios.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SCPreferencias As System.Windows.Forms.SplitContainer
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents TBLPreferencias As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBGeral As System.Windows.Forms.Label
    Friend WithEvents LBReqMat As System.Windows.Forms.Label
    Friend WithEvents LBPedMan As System.Windows.Forms.Label
    Friend WithEvents LBTrabalhos As System.Windows.Forms.Label
    Friend WithEvents LBTitulo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TBLGeral As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBLTrabalhos As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBLPedidosMan As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBLReqMat As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBReqCmp As System.Windows.Forms.Label
    Friend WithEvents TBLReqCmp As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBPreferencias As System.Windows.Forms.Label
    Friend WithEvents PBPreferencias As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TBLGeralIdioma As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBLGeralRelatorios As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBIdioma As System.Windows.Forms.Label
    Friend WithEvents CBIdioma As System.Windows.Forms.ComboBox
    Friend WithEvents CBGravarAuto As System.Windows.Forms.CheckBox
    Friend WithEvents LBRelatorios As System.Windows.Forms.Label
    Friend WithEvents LocRelatorios As System.Windows.Forms.TextBox
    Friend WithEvents SelRelatorios As System.Windows.Forms.Button
    Friend WithEvents CBFecharRelatorios As System.Windows.Forms.CheckBox
    Friend WithEvents TBLTrabalhosPlanGraf As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBEsclaTempo As System.Windows.Forms.ComboBox
    Friend WithEvents CBPrimeiroDia As System.Windows.Forms.ComboBox
    Friend WithEvents LBEscalaTempo As System.Windows.Forms.Label
    Friend WithEvents LBPrimeiroDia As System.Windows.Forms.Label
    Friend WithEvents LBPlanGraf As System.Windows.Forms.Label
    Friend WithEvents TBLTrabalhosOTTerminar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBOTTerminar As System.Windows.Forms.Label
    Friend WithEvents CBOTEncerrar As System.Windows.Forms.CheckBox
    Friend WithEvents CBOTRegMaoObraSug As System.Windows.Forms.CheckBox
    Friend WithEvents CBOTIndisponibilidades As System.Windows.Forms.CheckBox
    Friend WithEvents TBLPedidosMan01 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBPedidosManAlerta As System.Windows.Forms.CheckBox
    Friend WithEvents TBLReqMat01 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBPedidosMatAlerta As System.Windows.Forms.CheckBox
    Friend WithEvents TBLReqCmp01 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBPedidosCmpAlerta As System.Windows.Forms.CheckBox
End Class
