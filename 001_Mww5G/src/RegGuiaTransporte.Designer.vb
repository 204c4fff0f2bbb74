<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegGuiaTransporte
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegGuiaTransporte))
        Me.GBGuiaTransporte = New System.Windows.Forms.GroupBox
        Me.Referencia02 = New System.Windows.Forms.TextBox
        Me.LBReferencia02 = New System.Windows.Forms.Label
        Me.NroGuiaTransporte = New System.Windows.Forms.TextBox
        Me.TBGuiaTransporte = New System.Windows.Forms.TabControl
        Me.TBLocal = New System.Windows.Forms.TabPage
        Me.GBLocalDescarga = New System.Windows.Forms.GroupBox
        Me.LBLocalidadeEntidade = New System.Windows.Forms.Label
        Me.LBPaisEntidade = New System.Windows.Forms.Label
        Me.Entidade = New WindowsControl.UserButtons.SplitButton
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMFornecedor = New System.Windows.Forms.ToolStripMenuItem
        Me.CMCliente = New System.Windows.Forms.ToolStripMenuItem
        Me.PaisEntidade = New System.Windows.Forms.TextBox
        Me.LocalidadeEntidade = New System.Windows.Forms.TextBox
        Me.CidadeEntidade = New System.Windows.Forms.TextBox
        Me.CodEntidade = New System.Windows.Forms.TextBox
        Me.LBCidadeEntidade = New System.Windows.Forms.Label
        Me.MoradaEntidade = New System.Windows.Forms.TextBox
        Me.CodPostalEntidade = New System.Windows.Forms.TextBox
        Me.LBMoradaEntidade = New System.Windows.Forms.Label
        Me.LBCodPostalEntidade = New System.Windows.Forms.Label
        Me.GBLocalCarga = New System.Windows.Forms.GroupBox
        Me.CodLocalCarga = New System.Windows.Forms.TextBox
        Me.LocalCarga = New System.Windows.Forms.Button
        Me.Morada = New System.Windows.Forms.TextBox
        Me.LBMorada = New System.Windows.Forms.Label
        Me.TBObjectos = New System.Windows.Forms.TabPage
        Me.GBObjectos = New System.Windows.Forms.GroupBox
        Me.LVObjectos = New WindowsControl.ListViewMWW
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Incluir = New System.Windows.Forms.ToolStripMenuItem
        Me.Abrir = New System.Windows.Forms.ToolStripMenuItem
        Me.Excluir = New System.Windows.Forms.ToolStripMenuItem
        Me.IncluirObjecto = New System.Windows.Forms.Button
        Me.AbrirObjecto = New System.Windows.Forms.Button
        Me.ExcluirObjecto = New System.Windows.Forms.Button
        Me.TBArtigos = New System.Windows.Forms.TabPage
        Me.GBArtigos = New System.Windows.Forms.GroupBox
        Me.LVArtigos = New WindowsControl.ListViewMWW
        Me.IncluirArtigo = New System.Windows.Forms.Button
        Me.AbrirArtigo = New System.Windows.Forms.Button
        Me.ExcluirArtigo = New System.Windows.Forms.Button
        Me.TBObservacoes = New System.Windows.Forms.TabPage
        Me.GBObservacoes = New System.Windows.Forms.GroupBox
        Me.Observacoes = New System.Windows.Forms.TextBox
        Me.Matricula = New System.Windows.Forms.TextBox
        Me.LBMatricula = New System.Windows.Forms.Label
        Me.Hora = New WindowsControl.TimeControl
        Me.Data = New WindowsControl.DateControl
        Me.LBData = New System.Windows.Forms.Label
        Me.LBNroGuiaTransporte = New System.Windows.Forms.Label
        Me.Referencia01 = New System.Windows.Forms.TextBox
        Me.LBReferencia01 = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Registo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.GBGuiaTransporte.SuspendLayout()
        Me.TBGuiaTransporte.SuspendLayout()
        Me.TBLocal.SuspendLayout()
        Me.GBLocalDescarga.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBLocalCarga.SuspendLayout()
        Me.TBObjectos.SuspendLayout()
        Me.GBObjectos.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBGuiaTransporte
        '
        Me.GBGuiaTransporte.Controls.Add(Me.Referencia02)
        Me.GBGuiaTransporte.Controls.Add(Me.LBReferencia02)
        Me.GBGuiaTransporte.Controls.Add(Me.NroGuiaTransporte)
        Me.GBGuiaTransporte.Controls.Add(Me.TBGuiaTransporte)
        Me.GBGuiaTransporte.Controls.Add(Me.Matricula)
        Me.GBGuiaTransporte.Controls.Add(Me.LBMatricula)
        Me.GBGuiaTransporte.Controls.Add(Me.Hora)
        Me.GBGuiaTransporte.Controls.Add(Me.Data)
        Me.GBGuiaTransporte.Controls.Add(Me.LBData)
        Me.GBGuiaTransporte.Controls.Add(Me.LBNroGuiaTransporte)
        Me.GBGuiaTransporte.Controls.Add(Me.Referencia01)
        Me.GBGuiaTransporte.Controls.Add(Me.LBReferencia01)
        Me.GBGuiaTransporte.Location = New System.Drawing.Point(10, 10)
        Me.GBGuiaTransporte.Name = "GBGuiaTransporte"
        Me.GBGuiaTransporte.Size = New System.Drawing.Size(636, 520)
        Me.GBGuiaTransporte.TabIndex = 0
        Me.GBGuiaTransporte.TabStop = False
        '
        'Referencia02
        '
        Me.Referencia02.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Referencia02.Location = New System.Drawing.Point(240, 32)
        Me.Referencia02.MaxLength = 20
        Me.Referencia02.Name = "Referencia02"
        Me.Referencia02.Size = New System.Drawing.Size(100, 20)
        Me.Referencia02.TabIndex = 5
        '
        'LBReferencia02
        '
        Me.LBReferencia02.AutoSize = True
        Me.LBReferencia02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReferencia02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBReferencia02.Location = New System.Drawing.Point(237, 16)
        Me.LBReferencia02.Name = "LBReferencia02"
        Me.LBReferencia02.Size = New System.Drawing.Size(95, 13)
        Me.LBReferencia02.TabIndex = 4
        Me.LBReferencia02.Text = "Referência N.º 02:"
        Me.LBReferencia02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NroGuiaTransporte
        '
        Me.NroGuiaTransporte.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.NroGuiaTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NroGuiaTransporte.Location = New System.Drawing.Point(18, 32)
        Me.NroGuiaTransporte.MaxLength = 6
        Me.NroGuiaTransporte.Name = "NroGuiaTransporte"
        Me.NroGuiaTransporte.Size = New System.Drawing.Size(80, 20)
        Me.NroGuiaTransporte.TabIndex = 1
        Me.NroGuiaTransporte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBGuiaTransporte
        '
        Me.TBGuiaTransporte.Controls.Add(Me.TBLocal)
        Me.TBGuiaTransporte.Controls.Add(Me.TBObjectos)
        Me.TBGuiaTransporte.Controls.Add(Me.TBArtigos)
        Me.TBGuiaTransporte.Controls.Add(Me.TBObservacoes)
        Me.TBGuiaTransporte.Location = New System.Drawing.Point(18, 72)
        Me.TBGuiaTransporte.Name = "TBGuiaTransporte"
        Me.TBGuiaTransporte.SelectedIndex = 0
        Me.TBGuiaTransporte.Size = New System.Drawing.Size(602, 427)
        Me.TBGuiaTransporte.TabIndex = 11
        '
        'TBLocal
        '
        Me.TBLocal.Controls.Add(Me.GBLocalDescarga)
        Me.TBLocal.Controls.Add(Me.GBLocalCarga)
        Me.TBLocal.Location = New System.Drawing.Point(4, 22)
        Me.TBLocal.Name = "TBLocal"
        Me.TBLocal.Padding = New System.Windows.Forms.Padding(3)
        Me.TBLocal.Size = New System.Drawing.Size(594, 401)
        Me.TBLocal.TabIndex = 0
        Me.TBLocal.Text = "Carga / Descaga"
        Me.TBLocal.UseVisualStyleBackColor = True
        '
        'GBLocalDescarga
        '
        Me.GBLocalDescarga.Controls.Add(Me.LBLocalidadeEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.LBPaisEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.Entidade)
        Me.GBLocalDescarga.Controls.Add(Me.PaisEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.LocalidadeEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.CidadeEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.CodEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.LBCidadeEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.MoradaEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.CodPostalEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.LBMoradaEntidade)
        Me.GBLocalDescarga.Controls.Add(Me.LBCodPostalEntidade)
        Me.GBLocalDescarga.Location = New System.Drawing.Point(12, 230)
        Me.GBLocalDescarga.Name = "GBLocalDescarga"
        Me.GBLocalDescarga.Size = New System.Drawing.Size(570, 160)
        Me.GBLocalDescarga.TabIndex = 1
        Me.GBLocalDescarga.TabStop = False
        Me.GBLocalDescarga.Text = "Local Descarga"
        '
        'LBLocalidadeEntidade
        '
        Me.LBLocalidadeEntidade.AutoSize = True
        Me.LBLocalidadeEntidade.Location = New System.Drawing.Point(341, 64)
        Me.LBLocalidadeEntidade.Name = "LBLocalidadeEntidade"
        Me.LBLocalidadeEntidade.Size = New System.Drawing.Size(80, 13)
        Me.LBLocalidadeEntidade.TabIndex = 6
        Me.LBLocalidadeEntidade.Text = "Local / Cidade:"
        '
        'LBPaisEntidade
        '
        Me.LBPaisEntidade.AutoSize = True
        Me.LBPaisEntidade.Location = New System.Drawing.Point(425, 104)
        Me.LBPaisEntidade.Name = "LBPaisEntidade"
        Me.LBPaisEntidade.Size = New System.Drawing.Size(32, 13)
        Me.LBPaisEntidade.TabIndex = 10
        Me.LBPaisEntidade.Text = "País:"
        '
        'Entidade
        '
        Me.Entidade.ButtonColor = System.Drawing.Color.Brown
        Me.Entidade.ContextMenuStrip = Me.CMEntidade
        Me.Entidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entidade.Location = New System.Drawing.Point(16, 30)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.Size = New System.Drawing.Size(90, 23)
        Me.Entidade.TabIndex = 0
        Me.Entidade.Text = "Fornecedor"
        Me.Entidade.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMFornecedor, Me.CMCliente})
        Me.CMEntidade.Name = "CMEntidade"
        Me.CMEntidade.Size = New System.Drawing.Size(135, 48)
        '
        'CMFornecedor
        '
        Me.CMFornecedor.Image = CType(resources.GetObject("CMFornecedor.Image"), System.Drawing.Image)
        Me.CMFornecedor.Name = "CMFornecedor"
        Me.CMFornecedor.Size = New System.Drawing.Size(134, 22)
        Me.CMFornecedor.Text = "Fornecedor"
        '
        'CMCliente
        '
        Me.CMCliente.Image = CType(resources.GetObject("CMCliente.Image"), System.Drawing.Image)
        Me.CMCliente.Name = "CMCliente"
        Me.CMCliente.Size = New System.Drawing.Size(134, 22)
        Me.CMCliente.Text = "Cliente"
        '
        'PaisEntidade
        '
        Me.PaisEntidade.Location = New System.Drawing.Point(428, 120)
        Me.PaisEntidade.MaxLength = 75
        Me.PaisEntidade.Name = "PaisEntidade"
        Me.PaisEntidade.Size = New System.Drawing.Size(130, 20)
        Me.PaisEntidade.TabIndex = 11
        '
        'LocalidadeEntidade
        '
        Me.LocalidadeEntidade.Location = New System.Drawing.Point(344, 80)
        Me.LocalidadeEntidade.MaxLength = 75
        Me.LocalidadeEntidade.Name = "LocalidadeEntidade"
        Me.LocalidadeEntidade.Size = New System.Drawing.Size(214, 20)
        Me.LocalidadeEntidade.TabIndex = 7
        '
        'CidadeEntidade
        '
        Me.CidadeEntidade.Location = New System.Drawing.Point(270, 120)
        Me.CidadeEntidade.MaxLength = 75
        Me.CidadeEntidade.Name = "CidadeEntidade"
        Me.CidadeEntidade.Size = New System.Drawing.Size(140, 20)
        Me.CidadeEntidade.TabIndex = 9
        '
        'CodEntidade
        '
        Me.CodEntidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEntidade.Location = New System.Drawing.Point(112, 32)
        Me.CodEntidade.MaxLength = 10
        Me.CodEntidade.Name = "CodEntidade"
        Me.CodEntidade.Size = New System.Drawing.Size(446, 20)
        Me.CodEntidade.TabIndex = 1
        '
        'LBCidadeEntidade
        '
        Me.LBCidadeEntidade.AutoSize = True
        Me.LBCidadeEntidade.Location = New System.Drawing.Point(267, 104)
        Me.LBCidadeEntidade.Name = "LBCidadeEntidade"
        Me.LBCidadeEntidade.Size = New System.Drawing.Size(88, 13)
        Me.LBCidadeEntidade.TabIndex = 8
        Me.LBCidadeEntidade.Text = "Estado / Região:"
        '
        'MoradaEntidade
        '
        Me.MoradaEntidade.AcceptsReturn = True
        Me.MoradaEntidade.Location = New System.Drawing.Point(16, 80)
        Me.MoradaEntidade.MaxLength = 150
        Me.MoradaEntidade.Multiline = True
        Me.MoradaEntidade.Name = "MoradaEntidade"
        Me.MoradaEntidade.Size = New System.Drawing.Size(240, 60)
        Me.MoradaEntidade.TabIndex = 3
        '
        'CodPostalEntidade
        '
        Me.CodPostalEntidade.Location = New System.Drawing.Point(270, 80)
        Me.CodPostalEntidade.MaxLength = 10
        Me.CodPostalEntidade.Name = "CodPostalEntidade"
        Me.CodPostalEntidade.Size = New System.Drawing.Size(60, 20)
        Me.CodPostalEntidade.TabIndex = 5
        '
        'LBMoradaEntidade
        '
        Me.LBMoradaEntidade.AutoSize = True
        Me.LBMoradaEntidade.Location = New System.Drawing.Point(13, 64)
        Me.LBMoradaEntidade.Name = "LBMoradaEntidade"
        Me.LBMoradaEntidade.Size = New System.Drawing.Size(46, 13)
        Me.LBMoradaEntidade.TabIndex = 2
        Me.LBMoradaEntidade.Text = "Morada:"
        '
        'LBCodPostalEntidade
        '
        Me.LBCodPostalEntidade.AutoSize = True
        Me.LBCodPostalEntidade.Location = New System.Drawing.Point(267, 64)
        Me.LBCodPostalEntidade.Name = "LBCodPostalEntidade"
        Me.LBCodPostalEntidade.Size = New System.Drawing.Size(52, 13)
        Me.LBCodPostalEntidade.TabIndex = 4
        Me.LBCodPostalEntidade.Text = "C. Postal:"
        '
        'GBLocalCarga
        '
        Me.GBLocalCarga.Controls.Add(Me.CodLocalCarga)
        Me.GBLocalCarga.Controls.Add(Me.LocalCarga)
        Me.GBLocalCarga.Controls.Add(Me.Morada)
        Me.GBLocalCarga.Controls.Add(Me.LBMorada)
        Me.GBLocalCarga.Location = New System.Drawing.Point(12, 12)
        Me.GBLocalCarga.Name = "GBLocalCarga"
        Me.GBLocalCarga.Size = New System.Drawing.Size(570, 200)
        Me.GBLocalCarga.TabIndex = 0
        Me.GBLocalCarga.TabStop = False
        Me.GBLocalCarga.Text = "Local Carga"
        '
        'CodLocalCarga
        '
        Me.CodLocalCarga.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocalCarga.Location = New System.Drawing.Point(112, 32)
        Me.CodLocalCarga.MaxLength = 6
        Me.CodLocalCarga.Name = "CodLocalCarga"
        Me.CodLocalCarga.Size = New System.Drawing.Size(446, 20)
        Me.CodLocalCarga.TabIndex = 1
        '
        'LocalCarga
        '
        Me.LocalCarga.Location = New System.Drawing.Point(16, 30)
        Me.LocalCarga.Name = "LocalCarga"
        Me.LocalCarga.Size = New System.Drawing.Size(90, 23)
        Me.LocalCarga.TabIndex = 0
        Me.LocalCarga.Text = "Local"
        Me.LocalCarga.UseVisualStyleBackColor = True
        '
        'Morada
        '
        Me.Morada.AcceptsReturn = True
        Me.Morada.Location = New System.Drawing.Point(16, 80)
        Me.Morada.MaxLength = 150
        Me.Morada.Multiline = True
        Me.Morada.Name = "Morada"
        Me.Morada.Size = New System.Drawing.Size(542, 100)
        Me.Morada.TabIndex = 3
        '
        'LBMorada
        '
        Me.LBMorada.AutoSize = True
        Me.LBMorada.Location = New System.Drawing.Point(13, 64)
        Me.LBMorada.Name = "LBMorada"
        Me.LBMorada.Size = New System.Drawing.Size(46, 13)
        Me.LBMorada.TabIndex = 2
        Me.LBMorada.Text = "Morada:"
        '
        'TBObjectos
        '
        Me.TBObjectos.Controls.Add(Me.GBObjectos)
        Me.TBObjectos.Location = New System.Drawing.Point(4, 22)
        Me.TBObjectos.Name = "TBObjectos"
        Me.TBObjectos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObjectos.Size = New System.Drawing.Size(594, 401)
        Me.TBObjectos.TabIndex = 1
        Me.TBObjectos.Text = "Objectos"
        Me.TBObjectos.UseVisualStyleBackColor = True
        '
        'GBObjectos
        '
        Me.GBObjectos.Controls.Add(Me.LVObjectos)
        Me.GBObjectos.Controls.Add(Me.IncluirObjecto)
        Me.GBObjectos.Controls.Add(Me.AbrirObjecto)
        Me.GBObjectos.Controls.Add(Me.ExcluirObjecto)
        Me.GBObjectos.Location = New System.Drawing.Point(12, 12)
        Me.GBObjectos.Name = "GBObjectos"
        Me.GBObjectos.Size = New System.Drawing.Size(570, 378)
        Me.GBObjectos.TabIndex = 0
        Me.GBObjectos.TabStop = False
        '
        'LVObjectos
        '
        Me.LVObjectos.ContextMenuStrip = Me.CMListagem
        Me.LVObjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVObjectos.FullRowSelect = True
        Me.LVObjectos.HideSelection = False
        Me.LVObjectos.Location = New System.Drawing.Point(16, 32)
        Me.LVObjectos.MultiSelect = False
        Me.LVObjectos.Name = "LVObjectos"
        Me.LVObjectos.ShowItemToolTips = True
        Me.LVObjectos.Size = New System.Drawing.Size(542, 300)
        Me.LVObjectos.TabIndex = 0
        Me.LVObjectos.UseCompatibleStateImageBehavior = False
        Me.LVObjectos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir})
        Me.CMListagem.Name = "CMListagem"
        Me.CMListagem.Size = New System.Drawing.Size(134, 70)
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(133, 22)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(133, 22)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Excluir.Size = New System.Drawing.Size(133, 22)
        Me.Excluir.Text = "Excluir"
        '
        'IncluirObjecto
        '
        Me.IncluirObjecto.Image = CType(resources.GetObject("IncluirObjecto.Image"), System.Drawing.Image)
        Me.IncluirObjecto.Location = New System.Drawing.Point(15, 340)
        Me.IncluirObjecto.Name = "IncluirObjecto"
        Me.IncluirObjecto.Size = New System.Drawing.Size(27, 23)
        Me.IncluirObjecto.TabIndex = 1
        Me.IncluirObjecto.UseVisualStyleBackColor = True
        '
        'AbrirObjecto
        '
        Me.AbrirObjecto.Image = CType(resources.GetObject("AbrirObjecto.Image"), System.Drawing.Image)
        Me.AbrirObjecto.Location = New System.Drawing.Point(48, 340)
        Me.AbrirObjecto.Name = "AbrirObjecto"
        Me.AbrirObjecto.Size = New System.Drawing.Size(27, 23)
        Me.AbrirObjecto.TabIndex = 2
        Me.AbrirObjecto.UseVisualStyleBackColor = True
        '
        'ExcluirObjecto
        '
        Me.ExcluirObjecto.Image = CType(resources.GetObject("ExcluirObjecto.Image"), System.Drawing.Image)
        Me.ExcluirObjecto.Location = New System.Drawing.Point(81, 340)
        Me.ExcluirObjecto.Name = "ExcluirObjecto"
        Me.ExcluirObjecto.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirObjecto.TabIndex = 3
        Me.ExcluirObjecto.UseVisualStyleBackColor = True
        '
        'TBArtigos
        '
        Me.TBArtigos.Controls.Add(Me.GBArtigos)
        Me.TBArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBArtigos.Name = "TBArtigos"
        Me.TBArtigos.Size = New System.Drawing.Size(594, 401)
        Me.TBArtigos.TabIndex = 2
        Me.TBArtigos.Text = "Artigos"
        Me.TBArtigos.UseVisualStyleBackColor = True
        '
        'GBArtigos
        '
        Me.GBArtigos.Controls.Add(Me.LVArtigos)
        Me.GBArtigos.Controls.Add(Me.IncluirArtigo)
        Me.GBArtigos.Controls.Add(Me.AbrirArtigo)
        Me.GBArtigos.Controls.Add(Me.ExcluirArtigo)
        Me.GBArtigos.Location = New System.Drawing.Point(12, 12)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(570, 378)
        Me.GBArtigos.TabIndex = 0
        Me.GBArtigos.TabStop = False
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(16, 32)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(542, 300)
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"), System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(15, 340)
        Me.IncluirArtigo.Name = "IncluirArtigo"
        Me.IncluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirArtigo.TabIndex = 1
        Me.IncluirArtigo.UseVisualStyleBackColor = True
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(48, 340)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'ExcluirArtigo
        '
        Me.ExcluirArtigo.Image = CType(resources.GetObject("ExcluirArtigo.Image"), System.Drawing.Image)
        Me.ExcluirArtigo.Location = New System.Drawing.Point(81, 340)
        Me.ExcluirArtigo.Name = "ExcluirArtigo"
        Me.ExcluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirArtigo.TabIndex = 3
        Me.ExcluirArtigo.UseVisualStyleBackColor = True
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GBObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Size = New System.Drawing.Size(594, 401)
        Me.TBObservacoes.TabIndex = 3
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(12, 12)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(570, 378)
        Me.GBObservacoes.TabIndex = 0
        Me.GBObservacoes.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(12, 32)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(542, 300)
        Me.Observacoes.TabIndex = 0
        '
        'Matricula
        '
        Me.Matricula.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Matricula.Location = New System.Drawing.Point(520, 32)
        Me.Matricula.MaxLength = 30
        Me.Matricula.Name = "Matricula"
        Me.Matricula.Size = New System.Drawing.Size(100, 20)
        Me.Matricula.TabIndex = 10
        '
        'LBMatricula
        '
        Me.LBMatricula.AutoSize = True
        Me.LBMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMatricula.Location = New System.Drawing.Point(517, 16)
        Me.LBMatricula.Name = "LBMatricula"
        Me.LBMatricula.Size = New System.Drawing.Size(55, 13)
        Me.LBMatricula.TabIndex = 9
        Me.LBMatricula.Text = "Matrícula:"
        Me.LBMatricula.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(460, 32)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 8
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(360, 32)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(90, 20)
        Me.Data.TabIndex = 7
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(357, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 6
        Me.LBData.Text = "Data e Hora:"
        '
        'LBNroGuiaTransporte
        '
        Me.LBNroGuiaTransporte.AutoSize = True
        Me.LBNroGuiaTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNroGuiaTransporte.ForeColor = System.Drawing.Color.Brown
        Me.LBNroGuiaTransporte.Location = New System.Drawing.Point(15, 16)
        Me.LBNroGuiaTransporte.Name = "LBNroGuiaTransporte"
        Me.LBNroGuiaTransporte.Size = New System.Drawing.Size(59, 13)
        Me.LBNroGuiaTransporte.TabIndex = 0
        Me.LBNroGuiaTransporte.Text = "N.º Guia:"
        '
        'Referencia01
        '
        Me.Referencia01.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Referencia01.Location = New System.Drawing.Point(120, 32)
        Me.Referencia01.MaxLength = 20
        Me.Referencia01.Name = "Referencia01"
        Me.Referencia01.Size = New System.Drawing.Size(100, 20)
        Me.Referencia01.TabIndex = 3
        '
        'LBReferencia01
        '
        Me.LBReferencia01.AutoSize = True
        Me.LBReferencia01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReferencia01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBReferencia01.Location = New System.Drawing.Point(117, 16)
        Me.LBReferencia01.Name = "LBReferencia01"
        Me.LBReferencia01.Size = New System.Drawing.Size(95, 13)
        Me.LBReferencia01.TabIndex = 2
        Me.LBReferencia01.Text = "Referência N.º 01:"
        Me.LBReferencia01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(409, 536)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(490, 536)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(571, 536)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 536)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 536)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 536)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 536)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 536)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegGuiaTransporte
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(658, 568)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.GBGuiaTransporte)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegGuiaTransporte"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guia Transporte"
        Me.GBGuiaTransporte.ResumeLayout(False)
        Me.GBGuiaTransporte.PerformLayout()
        Me.TBGuiaTransporte.ResumeLayout(False)
        Me.TBLocal.ResumeLayout(False)
        Me.GBLocalDescarga.ResumeLayout(False)
        Me.GBLocalDescarga.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBLocalCarga.ResumeLayout(False)
        Me.GBLocalCarga.PerformLayout()
        Me.TBObjectos.ResumeLayout(False)
        Me.GBObjectos.ResumeLayout(False)
        Me.CMListagem.ResumeLayout(False)
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.TBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBGuiaTransporte As System.Windows.Forms.GroupBox
    Friend WithEvents Referencia01 As System.Windows.Forms.TextBox
    Friend WithEvents LBReferencia01 As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LBNroGuiaTransporte As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Public WithEvents LVObjectos As WindowsControl.ListViewMWW
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ExcluirObjecto As System.Windows.Forms.Button
    Friend WithEvents AbrirObjecto As System.Windows.Forms.Button
    Friend WithEvents IncluirObjecto As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents CodEntidade As System.Windows.Forms.TextBox
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents Matricula As System.Windows.Forms.TextBox
    Friend WithEvents LBMatricula As System.Windows.Forms.Label
    Friend WithEvents GBLocalDescarga As System.Windows.Forms.GroupBox
    Friend WithEvents GBLocalCarga As System.Windows.Forms.GroupBox
    Friend WithEvents TBGuiaTransporte As System.Windows.Forms.TabControl
    Friend WithEvents TBLocal As System.Windows.Forms.TabPage
    Friend WithEvents TBObjectos As System.Windows.Forms.TabPage
    Friend WithEvents TBArtigos As System.Windows.Forms.TabPage
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents Morada As System.Windows.Forms.TextBox
    Friend WithEvents LBMorada As System.Windows.Forms.Label
    Friend WithEvents LocalidadeEntidade As System.Windows.Forms.TextBox
    Friend WithEvents CidadeEntidade As System.Windows.Forms.TextBox
    Friend WithEvents LBCidadeEntidade As System.Windows.Forms.Label
    Friend WithEvents MoradaEntidade As System.Windows.Forms.TextBox
    Friend WithEvents CodPostalEntidade As System.Windows.Forms.TextBox
    Friend WithEvents LBMoradaEntidade As System.Windows.Forms.Label
    Friend WithEvents LBCodPostalEntidade As System.Windows.Forms.Label
    Friend WithEvents GBObjectos As System.Windows.Forms.GroupBox
    Friend WithEvents GBArtigos As System.Windows.Forms.GroupBox
    Public WithEvents LVArtigos As WindowsControl.ListViewMWW
    Friend WithEvents IncluirArtigo As System.Windows.Forms.Button
    Friend WithEvents AbrirArtigo As System.Windows.Forms.Button
    Friend WithEvents ExcluirArtigo As System.Windows.Forms.Button
    Friend WithEvents GBObservacoes As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents Entidade As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMFornecedor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMCliente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBPaisEntidade As System.Windows.Forms.Label
    Friend WithEvents PaisEntidade As System.Windows.Forms.TextBox
    Friend WithEvents LBLocalidadeEntidade As System.Windows.Forms.Label
    Friend WithEvents Referencia02 As System.Windows.Forms.TextBox
    Friend WithEvents LBReferencia02 As System.Windows.Forms.Label
    Friend WithEvents NroGuiaTransporte As System.Windows.Forms.TextBox
    Friend WithEvents CodLocalCarga As System.Windows.Forms.TextBox
    Friend WithEvents LocalCarga As System.Windows.Forms.Button
End Class
