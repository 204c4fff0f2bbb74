<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Acerca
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Acerca))
        Me.AcercaImagem = New System.Windows.Forms.PictureBox()
        Me.LVPostos = New WindowsControl.ObjListView()
        Me.LBVersao = New System.Windows.Forms.Label()
        Me.LBPostos = New System.Windows.Forms.Label()
        Me.LBEmpresa = New System.Windows.Forms.Label()
        Me.LBMorada = New System.Windows.Forms.Label()
        Me.LBLocalidade = New System.Windows.Forms.Label()
        Me.LBFax = New System.Windows.Forms.Label()
        Me.LBTelefone = New System.Windows.Forms.Label()
        Me.LBSite = New System.Windows.Forms.LinkLabel()
        Me.LBMail = New System.Windows.Forms.LinkLabel()
        Me.Limpar = New System.Windows.Forms.Button()
        Me.PalavraPasse = New System.Windows.Forms.TextBox()
        Me.LBPalavraPasse = New System.Windows.Forms.Label()
        Me.LBUtilizador = New System.Windows.Forms.Label()
        Me.LBLicenciado = New System.Windows.Forms.Label()
        Me.LBPrdTipoLic = New System.Windows.Forms.Label()
        Me.LBPrdDataFimLic = New System.Windows.Forms.Label()
        Me.LBPrd = New System.Windows.Forms.Label()
        Me.LBPedMan = New System.Windows.Forms.Label()
        Me.LBPedManTipoLic = New System.Windows.Forms.Label()
        Me.LBPedManDataFimLic = New System.Windows.Forms.Label()
        Me.LBMatsDataFimLic = New System.Windows.Forms.Label()
        Me.LBMatsTipoLic = New System.Windows.Forms.Label()
        Me.LBMats = New System.Windows.Forms.Label()
        Me.LBClose = New System.Windows.Forms.Label()
        Me.LBCOrcDataFimLic = New System.Windows.Forms.Label()
        Me.LBCOrcTipoLic = New System.Windows.Forms.Label()
        Me.LBCOrc = New System.Windows.Forms.Label()
        Me.LBEncsDataFimLic = New System.Windows.Forms.Label()
        Me.LBEncsTipoLic = New System.Windows.Forms.Label()
        Me.LBEncs = New System.Windows.Forms.Label()
        Me.LBPedCmpDataFimLic = New System.Windows.Forms.Label()
        Me.LBPedCmpTipoLic = New System.Windows.Forms.Label()
        Me.LBPedCmp = New System.Windows.Forms.Label()
        Me.LBPedMatDataFimLic = New System.Windows.Forms.Label()
        Me.LBPedMatTipoLic = New System.Windows.Forms.Label()
        Me.LBPedMat = New System.Windows.Forms.Label()
        Me.LBModuloBase = New System.Windows.Forms.Label()
        Me.LBModuloAdicionais = New System.Windows.Forms.Label()
        Me.LBTorneLinWeb = New System.Windows.Forms.Label()
        Me.PAcerca = New System.Windows.Forms.Panel()
        Me.PModuloBase = New System.Windows.Forms.Panel()
        Me.LBSATDataFim = New System.Windows.Forms.Label()
        Me.LBSAT = New System.Windows.Forms.Label()
        Me.LBPLicPostos = New System.Windows.Forms.Label()
        Me.LBPLic = New System.Windows.Forms.Label()
        Me.LBPempDataFimLic = New System.Windows.Forms.Label()
        Me.LBPempPostos = New System.Windows.Forms.Label()
        Me.LBPEmp = New System.Windows.Forms.Label()
        Me.PModuloAdicionais = New System.Windows.Forms.Panel()
        Me.LBSLADataFimLic = New System.Windows.Forms.Label()
        Me.LBSLATipLic = New System.Windows.Forms.Label()
        Me.LBSLA = New System.Windows.Forms.Label()
        Me.LBReportsDataFimLic = New System.Windows.Forms.Label()
        Me.LBReportsTipLic = New System.Windows.Forms.Label()
        Me.LBReports = New System.Windows.Forms.Label()
        Me.LBImportDataFimLic = New System.Windows.Forms.Label()
        Me.LBImportTipLic = New System.Windows.Forms.Label()
        Me.LBImport = New System.Windows.Forms.Label()
        Me.LBQuicksDataFimLic = New System.Windows.Forms.Label()
        Me.LBQuicksTipLic = New System.Windows.Forms.Label()
        Me.LBQuicks = New System.Windows.Forms.Label()
        Me.LBPedManWebDataFimLic = New System.Windows.Forms.Label()
        Me.LBPedManWebTipLic = New System.Windows.Forms.Label()
        Me.LBPedManWeb = New System.Windows.Forms.Label()
        Me.LBMailsDataFimLic = New System.Windows.Forms.Label()
        Me.LBMailsTipLic = New System.Windows.Forms.Label()
        Me.LBMails = New System.Windows.Forms.Label()
        Me.PTorneLinWeb = New System.Windows.Forms.Panel()
        Me.LBMwwWebTipEmp = New System.Windows.Forms.Label()
        Me.LBMwwWebPEmp = New System.Windows.Forms.Label()
        Me.LVMwwWeb = New BrightIdeasSoftware.ObjectListView()
        Me.LBMwwWebPLivres = New System.Windows.Forms.Label()
        Me.LBMwwWebPLic = New System.Windows.Forms.Label()
        Me.LBMwwWebTipLic = New System.Windows.Forms.Label()
        CType(Me.AcercaImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LVPostos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAcerca.SuspendLayout()
        Me.PModuloBase.SuspendLayout()
        Me.PModuloAdicionais.SuspendLayout()
        Me.PTorneLinWeb.SuspendLayout()
        CType(Me.LVMwwWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AcercaImagem
        '
        Me.AcercaImagem.BackColor = System.Drawing.Color.Transparent
        Me.AcercaImagem.Image = CType(resources.GetObject("AcercaImagem.Image"), System.Drawing.Image)
        Me.AcercaImagem.Location = New System.Drawing.Point(23, 360)
        Me.AcercaImagem.Name = "AcercaImagem"
        Me.AcercaImagem.Size = New System.Drawing.Size(147, 110)
        Me.AcercaImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AcercaImagem.TabIndex = 3
        Me.AcercaImagem.TabStop = False
        '
        'LVPostos
        '
        Me.LVPostos.CellEditUseWholeCell = False
        Me.LVPostos.Cursor = System.Windows.Forms.Cursors.Default
        Me.LVPostos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPostos.FullRowSelect = True
        Me.LVPostos.HideSelection = False
        Me.LVPostos.Location = New System.Drawing.Point(20, 112)
        Me.LVPostos.MultiSelect = False
        Me.LVPostos.Name = "LVPostos"
        Me.LVPostos.SelectColumnsOnRightClick = False
        Me.LVPostos.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.None
        Me.LVPostos.ShowGroups = False
        Me.LVPostos.ShowItemToolTips = True
        Me.LVPostos.Size = New System.Drawing.Size(540, 130)
        Me.LVPostos.TabIndex = 13
        Me.LVPostos.UseCompatibleStateImageBehavior = False
        Me.LVPostos.View = System.Windows.Forms.View.Details
        '
        'LBVersao
        '
        Me.LBVersao.AutoSize = True
        Me.LBVersao.BackColor = System.Drawing.Color.Transparent
        Me.LBVersao.Location = New System.Drawing.Point(507, 12)
        Me.LBVersao.Name = "LBVersao"
        Me.LBVersao.Size = New System.Drawing.Size(54, 15)
        Me.LBVersao.TabIndex = 1
        Me.LBVersao.Text = "LBVersão"
        '
        'LBPostos
        '
        Me.LBPostos.AutoSize = True
        Me.LBPostos.BackColor = System.Drawing.Color.Transparent
        Me.LBPostos.Location = New System.Drawing.Point(20, 96)
        Me.LBPostos.Name = "LBPostos"
        Me.LBPostos.Size = New System.Drawing.Size(99, 15)
        Me.LBPostos.TabIndex = 12
        Me.LBPostos.Text = "Postos Utilização:"
        '
        'LBEmpresa
        '
        Me.LBEmpresa.AutoSize = True
        Me.LBEmpresa.BackColor = System.Drawing.Color.Transparent
        Me.LBEmpresa.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEmpresa.Location = New System.Drawing.Point(220, 370)
        Me.LBEmpresa.Name = "LBEmpresa"
        Me.LBEmpresa.Size = New System.Drawing.Size(174, 17)
        Me.LBEmpresa.TabIndex = 32
        Me.LBEmpresa.Text = "Example Software, Lda"
        '
        'LBMorada
        '
        Me.LBMorada.AutoSize = True
        Me.LBMorada.BackColor = System.Drawing.Color.Transparent
        Me.LBMorada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMorada.Location = New System.Drawing.Point(220, 400)
        Me.LBMorada.Name = "LBMorada"
        Me.LBMorada.Size = New System.Drawing.Size(159, 15)
        Me.LBMorada.TabIndex = 33
        Me.LBMorada.Text = "Rua Exemplo, 1"
        '
        'LBLocalidade
        '
        Me.LBLocalidade.AutoSize = True
        Me.LBLocalidade.BackColor = System.Drawing.Color.Transparent
        Me.LBLocalidade.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLocalidade.Location = New System.Drawing.Point(220, 420)
        Me.LBLocalidade.Name = "LBLocalidade"
        Me.LBLocalidade.Size = New System.Drawing.Size(163, 15)
        Me.LBLocalidade.TabIndex = 34
        Me.LBLocalidade.Text = "0000-000 Cidade - País"
        '
        'LBFax
        '
        Me.LBFax.AutoSize = True
        Me.LBFax.BackColor = System.Drawing.Color.Transparent
        Me.LBFax.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFax.Location = New System.Drawing.Point(435, 420)
        Me.LBFax.Name = "LBFax"
        Me.LBFax.Size = New System.Drawing.Size(123, 15)
        Me.LBFax.TabIndex = 36
        Me.LBFax.Text = "Fax: + 000 000 000 001"
        '
        'LBTelefone
        '
        Me.LBTelefone.AutoSize = True
        Me.LBTelefone.BackColor = System.Drawing.Color.Transparent
        Me.LBTelefone.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTelefone.Location = New System.Drawing.Point(435, 400)
        Me.LBTelefone.Name = "LBTelefone"
        Me.LBTelefone.Size = New System.Drawing.Size(122, 15)
        Me.LBTelefone.TabIndex = 35
        Me.LBTelefone.Text = "Tel:  + 000 000 000 000"
        '
        'LBSite
        '
        Me.LBSite.AutoSize = True
        Me.LBSite.BackColor = System.Drawing.Color.Transparent
        Me.LBSite.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSite.Location = New System.Drawing.Point(220, 440)
        Me.LBSite.Name = "LBSite"
        Me.LBSite.Size = New System.Drawing.Size(126, 15)
        Me.LBSite.TabIndex = 37
        Me.LBSite.TabStop = True
        Me.LBSite.Text = "www.vendor.example"
        '
        'LBMail
        '
        Me.LBMail.AutoSize = True
        Me.LBMail.BackColor = System.Drawing.Color.Transparent
        Me.LBMail.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMail.Location = New System.Drawing.Point(435, 440)
        Me.LBMail.Name = "LBMail"
        Me.LBMail.Size = New System.Drawing.Size(148, 15)
        Me.LBMail.TabIndex = 38
        Me.LBMail.TabStop = True
        Me.LBMail.Text = "support@vendor.example"
        '
        'Limpar
        '
        Me.Limpar.Location = New System.Drawing.Point(20, 260)
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(110, 23)
        Me.Limpar.TabIndex = 14
        Me.Limpar.Text = "Limpar Postos"
        Me.Limpar.UseVisualStyleBackColor = True
        '
        'PalavraPasse
        '
        Me.PalavraPasse.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.PalavraPasse.Location = New System.Drawing.Point(450, 262)
        Me.PalavraPasse.MaxLength = 15
        Me.PalavraPasse.Name = "PalavraPasse"
        Me.PalavraPasse.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.PalavraPasse.Size = New System.Drawing.Size(110, 20)
        Me.PalavraPasse.TabIndex = 17
        '
        'LBPalavraPasse
        '
        Me.LBPalavraPasse.AutoSize = True
        Me.LBPalavraPasse.BackColor = System.Drawing.Color.Transparent
        Me.LBPalavraPasse.Location = New System.Drawing.Point(450, 246)
        Me.LBPalavraPasse.Name = "LBPalavraPasse"
        Me.LBPalavraPasse.Size = New System.Drawing.Size(82, 15)
        Me.LBPalavraPasse.TabIndex = 16
        Me.LBPalavraPasse.Text = "Palavra-Passe:"
        '
        'LBUtilizador
        '
        Me.LBUtilizador.AutoSize = True
        Me.LBUtilizador.BackColor = System.Drawing.Color.Transparent
        Me.LBUtilizador.Location = New System.Drawing.Point(361, 264)
        Me.LBUtilizador.Name = "LBUtilizador"
        Me.LBUtilizador.Size = New System.Drawing.Size(70, 15)
        Me.LBUtilizador.TabIndex = 15
        Me.LBUtilizador.Text = "LBUtilizador"
        '
        'LBLicenciado
        '
        Me.LBLicenciado.AutoSize = True
        Me.LBLicenciado.BackColor = System.Drawing.Color.Transparent
        Me.LBLicenciado.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLicenciado.Location = New System.Drawing.Point(34, 16)
        Me.LBLicenciado.Name = "LBLicenciado"
        Me.LBLicenciado.Size = New System.Drawing.Size(110, 20)
        Me.LBLicenciado.TabIndex = 0
        Me.LBLicenciado.Text = "Licenciamento"
        Me.LBLicenciado.UseMnemonic = False
        '
        'LBPrdTipoLic
        '
        Me.LBPrdTipoLic.AutoSize = True
        Me.LBPrdTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPrdTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrdTipoLic.Location = New System.Drawing.Point(190, 32)
        Me.LBPrdTipoLic.Name = "LBPrdTipoLic"
        Me.LBPrdTipoLic.Size = New System.Drawing.Size(79, 15)
        Me.LBPrdTipoLic.TabIndex = 3
        Me.LBPrdTipoLic.Text = "LBPrdTipoLic"
        '
        'LBPrdDataFimLic
        '
        Me.LBPrdDataFimLic.AutoSize = True
        Me.LBPrdDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPrdDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrdDataFimLic.Location = New System.Drawing.Point(320, 32)
        Me.LBPrdDataFimLic.Name = "LBPrdDataFimLic"
        Me.LBPrdDataFimLic.Size = New System.Drawing.Size(101, 15)
        Me.LBPrdDataFimLic.TabIndex = 4
        Me.LBPrdDataFimLic.Text = "LBPrdDataFimLic"
        '
        'LBPrd
        '
        Me.LBPrd.AutoSize = True
        Me.LBPrd.BackColor = System.Drawing.Color.Transparent
        Me.LBPrd.Location = New System.Drawing.Point(20, 32)
        Me.LBPrd.Name = "LBPrd"
        Me.LBPrd.Size = New System.Drawing.Size(38, 15)
        Me.LBPrd.TabIndex = 2
        Me.LBPrd.Text = "LBPrd"
        '
        'LBPedMan
        '
        Me.LBPedMan.AutoSize = True
        Me.LBPedMan.BackColor = System.Drawing.Color.Transparent
        Me.LBPedMan.Location = New System.Drawing.Point(20, 92)
        Me.LBPedMan.Name = "LBPedMan"
        Me.LBPedMan.Size = New System.Drawing.Size(64, 15)
        Me.LBPedMan.TabIndex = 9
        Me.LBPedMan.Text = "LBPedMan"
        '
        'LBPedManTipoLic
        '
        Me.LBPedManTipoLic.AutoSize = True
        Me.LBPedManTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedManTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManTipoLic.Location = New System.Drawing.Point(190, 92)
        Me.LBPedManTipoLic.Name = "LBPedManTipoLic"
        Me.LBPedManTipoLic.Size = New System.Drawing.Size(105, 15)
        Me.LBPedManTipoLic.TabIndex = 10
        Me.LBPedManTipoLic.Text = "LBPedManTipoLic"
        '
        'LBPedManDataFimLic
        '
        Me.LBPedManDataFimLic.AutoSize = True
        Me.LBPedManDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedManDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManDataFimLic.Location = New System.Drawing.Point(320, 92)
        Me.LBPedManDataFimLic.Name = "LBPedManDataFimLic"
        Me.LBPedManDataFimLic.Size = New System.Drawing.Size(127, 15)
        Me.LBPedManDataFimLic.TabIndex = 11
        Me.LBPedManDataFimLic.Text = "LBPedManDataFimLic"
        '
        'LBMatsDataFimLic
        '
        Me.LBMatsDataFimLic.AutoSize = True
        Me.LBMatsDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMatsDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMatsDataFimLic.Location = New System.Drawing.Point(320, 32)
        Me.LBMatsDataFimLic.Name = "LBMatsDataFimLic"
        Me.LBMatsDataFimLic.Size = New System.Drawing.Size(109, 15)
        Me.LBMatsDataFimLic.TabIndex = 2
        Me.LBMatsDataFimLic.Text = "LBMatsDataFimLic"
        '
        'LBMatsTipoLic
        '
        Me.LBMatsTipoLic.AutoSize = True
        Me.LBMatsTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMatsTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMatsTipoLic.Location = New System.Drawing.Point(190, 32)
        Me.LBMatsTipoLic.Name = "LBMatsTipoLic"
        Me.LBMatsTipoLic.Size = New System.Drawing.Size(87, 15)
        Me.LBMatsTipoLic.TabIndex = 1
        Me.LBMatsTipoLic.Text = "LBMatsTipoLic"
        '
        'LBMats
        '
        Me.LBMats.AutoSize = True
        Me.LBMats.BackColor = System.Drawing.Color.Transparent
        Me.LBMats.Location = New System.Drawing.Point(20, 32)
        Me.LBMats.Name = "LBMats"
        Me.LBMats.Size = New System.Drawing.Size(46, 15)
        Me.LBMats.TabIndex = 0
        Me.LBMats.Text = "LBMats"
        '
        'LBClose
        '
        Me.LBClose.AutoSize = True
        Me.LBClose.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBClose.ForeColor = System.Drawing.Color.DarkGray
        Me.LBClose.Location = New System.Drawing.Point(614, 12)
        Me.LBClose.Name = "LBClose"
        Me.LBClose.Size = New System.Drawing.Size(14, 13)
        Me.LBClose.TabIndex = 0
        Me.LBClose.Text = "X"
        '
        'LBCOrcDataFimLic
        '
        Me.LBCOrcDataFimLic.AutoSize = True
        Me.LBCOrcDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBCOrcDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCOrcDataFimLic.Location = New System.Drawing.Point(320, 72)
        Me.LBCOrcDataFimLic.Name = "LBCOrcDataFimLic"
        Me.LBCOrcDataFimLic.Size = New System.Drawing.Size(109, 15)
        Me.LBCOrcDataFimLic.TabIndex = 8
        Me.LBCOrcDataFimLic.Text = "LBCOrcDataFimLic"
        '
        'LBCOrcTipoLic
        '
        Me.LBCOrcTipoLic.AutoSize = True
        Me.LBCOrcTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBCOrcTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCOrcTipoLic.Location = New System.Drawing.Point(190, 72)
        Me.LBCOrcTipoLic.Name = "LBCOrcTipoLic"
        Me.LBCOrcTipoLic.Size = New System.Drawing.Size(87, 15)
        Me.LBCOrcTipoLic.TabIndex = 7
        Me.LBCOrcTipoLic.Text = "LBCOrcTipoLic"
        '
        'LBCOrc
        '
        Me.LBCOrc.AutoSize = True
        Me.LBCOrc.BackColor = System.Drawing.Color.Transparent
        Me.LBCOrc.Location = New System.Drawing.Point(20, 72)
        Me.LBCOrc.Name = "LBCOrc"
        Me.LBCOrc.Size = New System.Drawing.Size(47, 15)
        Me.LBCOrc.TabIndex = 6
        Me.LBCOrc.Text = "LBCOrc"
        '
        'LBEncsDataFimLic
        '
        Me.LBEncsDataFimLic.AutoSize = True
        Me.LBEncsDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBEncsDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEncsDataFimLic.Location = New System.Drawing.Point(320, 52)
        Me.LBEncsDataFimLic.Name = "LBEncsDataFimLic"
        Me.LBEncsDataFimLic.Size = New System.Drawing.Size(106, 15)
        Me.LBEncsDataFimLic.TabIndex = 5
        Me.LBEncsDataFimLic.Text = "LBEncsDataFimLic"
        '
        'LBEncsTipoLic
        '
        Me.LBEncsTipoLic.AutoSize = True
        Me.LBEncsTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBEncsTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEncsTipoLic.Location = New System.Drawing.Point(190, 52)
        Me.LBEncsTipoLic.Name = "LBEncsTipoLic"
        Me.LBEncsTipoLic.Size = New System.Drawing.Size(84, 15)
        Me.LBEncsTipoLic.TabIndex = 4
        Me.LBEncsTipoLic.Text = "LBEncsTipoLic"
        '
        'LBEncs
        '
        Me.LBEncs.AutoSize = True
        Me.LBEncs.BackColor = System.Drawing.Color.Transparent
        Me.LBEncs.Location = New System.Drawing.Point(20, 52)
        Me.LBEncs.Name = "LBEncs"
        Me.LBEncs.Size = New System.Drawing.Size(44, 15)
        Me.LBEncs.TabIndex = 3
        Me.LBEncs.Text = "LBEncs"
        '
        'LBPedCmpDataFimLic
        '
        Me.LBPedCmpDataFimLic.AutoSize = True
        Me.LBPedCmpDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedCmpDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedCmpDataFimLic.Location = New System.Drawing.Point(320, 132)
        Me.LBPedCmpDataFimLic.Name = "LBPedCmpDataFimLic"
        Me.LBPedCmpDataFimLic.Size = New System.Drawing.Size(128, 15)
        Me.LBPedCmpDataFimLic.TabIndex = 17
        Me.LBPedCmpDataFimLic.Text = "LBPedCmpDataFimLic"
        '
        'LBPedCmpTipoLic
        '
        Me.LBPedCmpTipoLic.AutoSize = True
        Me.LBPedCmpTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedCmpTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedCmpTipoLic.Location = New System.Drawing.Point(190, 132)
        Me.LBPedCmpTipoLic.Name = "LBPedCmpTipoLic"
        Me.LBPedCmpTipoLic.Size = New System.Drawing.Size(106, 15)
        Me.LBPedCmpTipoLic.TabIndex = 16
        Me.LBPedCmpTipoLic.Text = "LBPedCmpTipoLic"
        '
        'LBPedCmp
        '
        Me.LBPedCmp.AutoSize = True
        Me.LBPedCmp.BackColor = System.Drawing.Color.Transparent
        Me.LBPedCmp.Location = New System.Drawing.Point(20, 132)
        Me.LBPedCmp.Name = "LBPedCmp"
        Me.LBPedCmp.Size = New System.Drawing.Size(66, 15)
        Me.LBPedCmp.TabIndex = 15
        Me.LBPedCmp.Text = "LBPedCmp"
        '
        'LBPedMatDataFimLic
        '
        Me.LBPedMatDataFimLic.AutoSize = True
        Me.LBPedMatDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedMatDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedMatDataFimLic.Location = New System.Drawing.Point(320, 112)
        Me.LBPedMatDataFimLic.Name = "LBPedMatDataFimLic"
        Me.LBPedMatDataFimLic.Size = New System.Drawing.Size(125, 15)
        Me.LBPedMatDataFimLic.TabIndex = 14
        Me.LBPedMatDataFimLic.Text = "LBPedMatDataFimLic"
        '
        'LBPedMatTipoLic
        '
        Me.LBPedMatTipoLic.AutoSize = True
        Me.LBPedMatTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedMatTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedMatTipoLic.Location = New System.Drawing.Point(190, 112)
        Me.LBPedMatTipoLic.Name = "LBPedMatTipoLic"
        Me.LBPedMatTipoLic.Size = New System.Drawing.Size(103, 15)
        Me.LBPedMatTipoLic.TabIndex = 13
        Me.LBPedMatTipoLic.Text = "LBPedMatTipoLic"
        '
        'LBPedMat
        '
        Me.LBPedMat.AutoSize = True
        Me.LBPedMat.BackColor = System.Drawing.Color.Transparent
        Me.LBPedMat.Location = New System.Drawing.Point(20, 112)
        Me.LBPedMat.Name = "LBPedMat"
        Me.LBPedMat.Size = New System.Drawing.Size(61, 15)
        Me.LBPedMat.TabIndex = 12
        Me.LBPedMat.Text = "LBPedMat"
        '
        'LBModuloBase
        '
        Me.LBModuloBase.AutoSize = True
        Me.LBModuloBase.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBModuloBase.Location = New System.Drawing.Point(23, 12)
        Me.LBModuloBase.Name = "LBModuloBase"
        Me.LBModuloBase.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.LBModuloBase.Size = New System.Drawing.Size(118, 30)
        Me.LBModuloBase.TabIndex = 0
        Me.LBModuloBase.Text = "Módulo Base"
        Me.LBModuloBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBModuloAdicionais
        '
        Me.LBModuloAdicionais.AutoSize = True
        Me.LBModuloAdicionais.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBModuloAdicionais.ForeColor = System.Drawing.Color.DimGray
        Me.LBModuloAdicionais.Location = New System.Drawing.Point(150, 12)
        Me.LBModuloAdicionais.Name = "LBModuloAdicionais"
        Me.LBModuloAdicionais.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.LBModuloAdicionais.Size = New System.Drawing.Size(163, 30)
        Me.LBModuloAdicionais.TabIndex = 1
        Me.LBModuloAdicionais.Text = "Módulos Adicionais"
        Me.LBModuloAdicionais.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBTorneLinWeb
        '
        Me.LBTorneLinWeb.AutoSize = True
        Me.LBTorneLinWeb.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTorneLinWeb.ForeColor = System.Drawing.Color.DimGray
        Me.LBTorneLinWeb.Location = New System.Drawing.Point(320, 12)
        Me.LBTorneLinWeb.Name = "LBTorneLinWeb"
        Me.LBTorneLinWeb.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.LBTorneLinWeb.Size = New System.Drawing.Size(149, 30)
        Me.LBTorneLinWeb.TabIndex = 2
        Me.LBTorneLinWeb.Text = "TorneLin Web"
        Me.LBTorneLinWeb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PAcerca
        '
        Me.PAcerca.BackColor = System.Drawing.Color.Transparent
        Me.PAcerca.Controls.Add(Me.LBModuloBase)
        Me.PAcerca.Controls.Add(Me.LBModuloAdicionais)
        Me.PAcerca.Controls.Add(Me.AcercaImagem)
        Me.PAcerca.Controls.Add(Me.LBTorneLinWeb)
        Me.PAcerca.Controls.Add(Me.LBEmpresa)
        Me.PAcerca.Controls.Add(Me.LBMorada)
        Me.PAcerca.Controls.Add(Me.LBLocalidade)
        Me.PAcerca.Controls.Add(Me.LBTelefone)
        Me.PAcerca.Controls.Add(Me.LBFax)
        Me.PAcerca.Controls.Add(Me.LBSite)
        Me.PAcerca.Controls.Add(Me.LBMail)
        Me.PAcerca.Controls.Add(Me.PModuloBase)
        Me.PAcerca.Controls.Add(Me.PModuloAdicionais)
        Me.PAcerca.Controls.Add(Me.PTorneLinWeb)
        Me.PAcerca.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PAcerca.Location = New System.Drawing.Point(3, 50)
        Me.PAcerca.Name = "PAcerca"
        Me.PAcerca.Size = New System.Drawing.Size(634, 489)
        Me.PAcerca.TabIndex = 1
        '
        'PModuloBase
        '
        Me.PModuloBase.BackColor = System.Drawing.Color.Transparent
        Me.PModuloBase.Controls.Add(Me.LBSATDataFim)
        Me.PModuloBase.Controls.Add(Me.LBSAT)
        Me.PModuloBase.Controls.Add(Me.LBPLicPostos)
        Me.PModuloBase.Controls.Add(Me.LBPLic)
        Me.PModuloBase.Controls.Add(Me.LBPempDataFimLic)
        Me.PModuloBase.Controls.Add(Me.LBPempPostos)
        Me.PModuloBase.Controls.Add(Me.LBPEmp)
        Me.PModuloBase.Controls.Add(Me.LBVersao)
        Me.PModuloBase.Controls.Add(Me.LBPrdDataFimLic)
        Me.PModuloBase.Controls.Add(Me.LBPrdTipoLic)
        Me.PModuloBase.Controls.Add(Me.LBPrd)
        Me.PModuloBase.Controls.Add(Me.LVPostos)
        Me.PModuloBase.Controls.Add(Me.LBPostos)
        Me.PModuloBase.Controls.Add(Me.Limpar)
        Me.PModuloBase.Controls.Add(Me.PalavraPasse)
        Me.PModuloBase.Controls.Add(Me.LBPalavraPasse)
        Me.PModuloBase.Controls.Add(Me.LBUtilizador)
        Me.PModuloBase.Location = New System.Drawing.Point(23, 42)
        Me.PModuloBase.Name = "PModuloBase"
        Me.PModuloBase.Size = New System.Drawing.Size(590, 300)
        Me.PModuloBase.TabIndex = 3
        '
        'LBSATDataFim
        '
        Me.LBSATDataFim.AutoSize = True
        Me.LBSATDataFim.BackColor = System.Drawing.Color.Transparent
        Me.LBSATDataFim.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSATDataFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBSATDataFim.Location = New System.Drawing.Point(468, 72)
        Me.LBSATDataFim.Name = "LBSATDataFim"
        Me.LBSATDataFim.Size = New System.Drawing.Size(88, 15)
        Me.LBSATDataFim.TabIndex = 11
        Me.LBSATDataFim.Text = "LBSATDataFim"
        '
        'LBSAT
        '
        Me.LBSAT.AutoSize = True
        Me.LBSAT.BackColor = System.Drawing.Color.Transparent
        Me.LBSAT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSAT.Location = New System.Drawing.Point(514, 52)
        Me.LBSAT.Name = "LBSAT"
        Me.LBSAT.Size = New System.Drawing.Size(42, 15)
        Me.LBSAT.TabIndex = 10
        Me.LBSAT.Text = "LBSAT"
        Me.LBSAT.UseMnemonic = False
        '
        'LBPLicPostos
        '
        Me.LBPLicPostos.AutoSize = True
        Me.LBPLicPostos.BackColor = System.Drawing.Color.Transparent
        Me.LBPLicPostos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPLicPostos.Location = New System.Drawing.Point(190, 52)
        Me.LBPLicPostos.Name = "LBPLicPostos"
        Me.LBPLicPostos.Size = New System.Drawing.Size(79, 15)
        Me.LBPLicPostos.TabIndex = 6
        Me.LBPLicPostos.Text = "LBPLicPostos"
        '
        'LBPLic
        '
        Me.LBPLic.AutoSize = True
        Me.LBPLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPLic.Location = New System.Drawing.Point(20, 52)
        Me.LBPLic.Name = "LBPLic"
        Me.LBPLic.Size = New System.Drawing.Size(42, 15)
        Me.LBPLic.TabIndex = 5
        Me.LBPLic.Text = "LBPLic"
        '
        'LBPempDataFimLic
        '
        Me.LBPempDataFimLic.AutoSize = True
        Me.LBPempDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPempDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPempDataFimLic.Location = New System.Drawing.Point(320, 72)
        Me.LBPempDataFimLic.Name = "LBPempDataFimLic"
        Me.LBPempDataFimLic.Size = New System.Drawing.Size(114, 15)
        Me.LBPempDataFimLic.TabIndex = 9
        Me.LBPempDataFimLic.Text = "LBPempDataFimLic"
        '
        'LBPempPostos
        '
        Me.LBPempPostos.AutoSize = True
        Me.LBPempPostos.BackColor = System.Drawing.Color.Transparent
        Me.LBPempPostos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPempPostos.Location = New System.Drawing.Point(190, 72)
        Me.LBPempPostos.Name = "LBPempPostos"
        Me.LBPempPostos.Size = New System.Drawing.Size(89, 15)
        Me.LBPempPostos.TabIndex = 8
        Me.LBPempPostos.Text = "LBPempPostos"
        '
        'LBPEmp
        '
        Me.LBPEmp.AutoSize = True
        Me.LBPEmp.BackColor = System.Drawing.Color.Transparent
        Me.LBPEmp.Location = New System.Drawing.Point(20, 72)
        Me.LBPEmp.Name = "LBPEmp"
        Me.LBPEmp.Size = New System.Drawing.Size(51, 15)
        Me.LBPEmp.TabIndex = 7
        Me.LBPEmp.Text = "LBPemp"
        '
        'PModuloAdicionais
        '
        Me.PModuloAdicionais.BackColor = System.Drawing.Color.Transparent
        Me.PModuloAdicionais.Controls.Add(Me.LBSLADataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBSLATipLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBSLA)
        Me.PModuloAdicionais.Controls.Add(Me.LBReportsDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBReportsTipLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBReports)
        Me.PModuloAdicionais.Controls.Add(Me.LBImportDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBImportTipLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBImport)
        Me.PModuloAdicionais.Controls.Add(Me.LBQuicksDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBQuicksTipLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBQuicks)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedManWebDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedManWebTipLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedManWeb)
        Me.PModuloAdicionais.Controls.Add(Me.LBMailsDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBMailsTipLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBMails)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedMan)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedMatDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedManTipoLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedMatTipoLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedManDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedMat)
        Me.PModuloAdicionais.Controls.Add(Me.LBMats)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedCmpDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBMatsTipoLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedCmpTipoLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBMatsDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBPedCmp)
        Me.PModuloAdicionais.Controls.Add(Me.LBCOrc)
        Me.PModuloAdicionais.Controls.Add(Me.LBCOrcTipoLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBCOrcDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBEncs)
        Me.PModuloAdicionais.Controls.Add(Me.LBEncsDataFimLic)
        Me.PModuloAdicionais.Controls.Add(Me.LBEncsTipoLic)
        Me.PModuloAdicionais.Location = New System.Drawing.Point(23, 42)
        Me.PModuloAdicionais.Name = "PModuloAdicionais"
        Me.PModuloAdicionais.Size = New System.Drawing.Size(590, 300)
        Me.PModuloAdicionais.TabIndex = 0
        '
        'LBSLADataFimLic
        '
        Me.LBSLADataFimLic.AutoSize = True
        Me.LBSLADataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBSLADataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSLADataFimLic.Location = New System.Drawing.Point(320, 252)
        Me.LBSLADataFimLic.Name = "LBSLADataFimLic"
        Me.LBSLADataFimLic.Size = New System.Drawing.Size(103, 15)
        Me.LBSLADataFimLic.TabIndex = 35
        Me.LBSLADataFimLic.Text = "LBSLADataFimLic"
        '
        'LBSLATipLic
        '
        Me.LBSLATipLic.AutoSize = True
        Me.LBSLATipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBSLATipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSLATipLic.Location = New System.Drawing.Point(190, 252)
        Me.LBSLATipLic.Name = "LBSLATipLic"
        Me.LBSLATipLic.Size = New System.Drawing.Size(73, 15)
        Me.LBSLATipLic.TabIndex = 34
        Me.LBSLATipLic.Text = "LBSLATipLic"
        '
        'LBSLA
        '
        Me.LBSLA.AutoSize = True
        Me.LBSLA.BackColor = System.Drawing.Color.Transparent
        Me.LBSLA.Location = New System.Drawing.Point(20, 252)
        Me.LBSLA.Name = "LBSLA"
        Me.LBSLA.Size = New System.Drawing.Size(40, 15)
        Me.LBSLA.TabIndex = 33
        Me.LBSLA.Text = "LBSLA"
        '
        'LBReportsDataFimLic
        '
        Me.LBReportsDataFimLic.AutoSize = True
        Me.LBReportsDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBReportsDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReportsDataFimLic.Location = New System.Drawing.Point(320, 192)
        Me.LBReportsDataFimLic.Name = "LBReportsDataFimLic"
        Me.LBReportsDataFimLic.Size = New System.Drawing.Size(126, 15)
        Me.LBReportsDataFimLic.TabIndex = 26
        Me.LBReportsDataFimLic.Text = "LBReportsDataFimLic"
        '
        'LBReportsTipLic
        '
        Me.LBReportsTipLic.AutoSize = True
        Me.LBReportsTipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBReportsTipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReportsTipLic.Location = New System.Drawing.Point(190, 192)
        Me.LBReportsTipLic.Name = "LBReportsTipLic"
        Me.LBReportsTipLic.Size = New System.Drawing.Size(97, 15)
        Me.LBReportsTipLic.TabIndex = 25
        Me.LBReportsTipLic.Text = "LBReportsTipLic"
        '
        'LBReports
        '
        Me.LBReports.AutoSize = True
        Me.LBReports.BackColor = System.Drawing.Color.Transparent
        Me.LBReports.Location = New System.Drawing.Point(20, 192)
        Me.LBReports.Name = "LBReports"
        Me.LBReports.Size = New System.Drawing.Size(60, 15)
        Me.LBReports.TabIndex = 24
        Me.LBReports.Text = "LBReports"
        '
        'LBImportDataFimLic
        '
        Me.LBImportDataFimLic.AutoSize = True
        Me.LBImportDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBImportDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBImportDataFimLic.Location = New System.Drawing.Point(320, 172)
        Me.LBImportDataFimLic.Name = "LBImportDataFimLic"
        Me.LBImportDataFimLic.Size = New System.Drawing.Size(121, 15)
        Me.LBImportDataFimLic.TabIndex = 23
        Me.LBImportDataFimLic.Text = "LBImportDataFimLic"
        '
        'LBImportTipLic
        '
        Me.LBImportTipLic.AutoSize = True
        Me.LBImportTipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBImportTipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBImportTipLic.Location = New System.Drawing.Point(190, 172)
        Me.LBImportTipLic.Name = "LBImportTipLic"
        Me.LBImportTipLic.Size = New System.Drawing.Size(92, 15)
        Me.LBImportTipLic.TabIndex = 22
        Me.LBImportTipLic.Text = "LBImportTipLic"
        '
        'LBImport
        '
        Me.LBImport.AutoSize = True
        Me.LBImport.BackColor = System.Drawing.Color.Transparent
        Me.LBImport.Location = New System.Drawing.Point(20, 172)
        Me.LBImport.Name = "LBImport"
        Me.LBImport.Size = New System.Drawing.Size(56, 15)
        Me.LBImport.TabIndex = 21
        Me.LBImport.Text = "LBImport"
        '
        'LBQuicksDataFimLic
        '
        Me.LBQuicksDataFimLic.AutoSize = True
        Me.LBQuicksDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBQuicksDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuicksDataFimLic.Location = New System.Drawing.Point(320, 232)
        Me.LBQuicksDataFimLic.Name = "LBQuicksDataFimLic"
        Me.LBQuicksDataFimLic.Size = New System.Drawing.Size(119, 15)
        Me.LBQuicksDataFimLic.TabIndex = 32
        Me.LBQuicksDataFimLic.Text = "LBQuicksDataFimLic"
        '
        'LBQuicksTipLic
        '
        Me.LBQuicksTipLic.AutoSize = True
        Me.LBQuicksTipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBQuicksTipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuicksTipLic.Location = New System.Drawing.Point(190, 232)
        Me.LBQuicksTipLic.Name = "LBQuicksTipLic"
        Me.LBQuicksTipLic.Size = New System.Drawing.Size(90, 15)
        Me.LBQuicksTipLic.TabIndex = 31
        Me.LBQuicksTipLic.Text = "LBQuicksTipLic"
        '
        'LBQuicks
        '
        Me.LBQuicks.AutoSize = True
        Me.LBQuicks.BackColor = System.Drawing.Color.Transparent
        Me.LBQuicks.Location = New System.Drawing.Point(20, 232)
        Me.LBQuicks.Name = "LBQuicks"
        Me.LBQuicks.Size = New System.Drawing.Size(56, 15)
        Me.LBQuicks.TabIndex = 30
        Me.LBQuicks.Text = "LBQuicks"
        '
        'LBPedManWebDataFimLic
        '
        Me.LBPedManWebDataFimLic.AutoSize = True
        Me.LBPedManWebDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedManWebDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManWebDataFimLic.Location = New System.Drawing.Point(320, 212)
        Me.LBPedManWebDataFimLic.Name = "LBPedManWebDataFimLic"
        Me.LBPedManWebDataFimLic.Size = New System.Drawing.Size(153, 15)
        Me.LBPedManWebDataFimLic.TabIndex = 29
        Me.LBPedManWebDataFimLic.Text = "LBPedManWebDataFimLic"
        '
        'LBPedManWebTipLic
        '
        Me.LBPedManWebTipLic.AutoSize = True
        Me.LBPedManWebTipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBPedManWebTipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManWebTipLic.Location = New System.Drawing.Point(190, 212)
        Me.LBPedManWebTipLic.Name = "LBPedManWebTipLic"
        Me.LBPedManWebTipLic.Size = New System.Drawing.Size(124, 15)
        Me.LBPedManWebTipLic.TabIndex = 28
        Me.LBPedManWebTipLic.Text = "LBPedManWebTipLic"
        '
        'LBPedManWeb
        '
        Me.LBPedManWeb.AutoSize = True
        Me.LBPedManWeb.BackColor = System.Drawing.Color.Transparent
        Me.LBPedManWeb.Location = New System.Drawing.Point(20, 212)
        Me.LBPedManWeb.Name = "LBPedManWeb"
        Me.LBPedManWeb.Size = New System.Drawing.Size(88, 15)
        Me.LBPedManWeb.TabIndex = 27
        Me.LBPedManWeb.Text = "LBPedManWeb"
        '
        'LBMailsDataFimLic
        '
        Me.LBMailsDataFimLic.AutoSize = True
        Me.LBMailsDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMailsDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMailsDataFimLic.Location = New System.Drawing.Point(320, 152)
        Me.LBMailsDataFimLic.Name = "LBMailsDataFimLic"
        Me.LBMailsDataFimLic.Size = New System.Drawing.Size(110, 15)
        Me.LBMailsDataFimLic.TabIndex = 20
        Me.LBMailsDataFimLic.Text = "LBMailsDataFimLic"
        '
        'LBMailsTipLic
        '
        Me.LBMailsTipLic.AutoSize = True
        Me.LBMailsTipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMailsTipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMailsTipLic.Location = New System.Drawing.Point(190, 152)
        Me.LBMailsTipLic.Name = "LBMailsTipLic"
        Me.LBMailsTipLic.Size = New System.Drawing.Size(81, 15)
        Me.LBMailsTipLic.TabIndex = 19
        Me.LBMailsTipLic.Text = "LBMailsTipLic"
        '
        'LBMails
        '
        Me.LBMails.AutoSize = True
        Me.LBMails.BackColor = System.Drawing.Color.Transparent
        Me.LBMails.Location = New System.Drawing.Point(20, 152)
        Me.LBMails.Name = "LBMails"
        Me.LBMails.Size = New System.Drawing.Size(48, 15)
        Me.LBMails.TabIndex = 18
        Me.LBMails.Text = "LBMails"
        '
        'PTorneLinWeb
        '
        Me.PTorneLinWeb.BackColor = System.Drawing.Color.Transparent
        Me.PTorneLinWeb.Controls.Add(Me.LBMwwWebTipEmp)
        Me.PTorneLinWeb.Controls.Add(Me.LBMwwWebPEmp)
        Me.PTorneLinWeb.Controls.Add(Me.LVMwwWeb)
        Me.PTorneLinWeb.Controls.Add(Me.LBMwwWebPLivres)
        Me.PTorneLinWeb.Controls.Add(Me.LBMwwWebPLic)
        Me.PTorneLinWeb.Controls.Add(Me.LBMwwWebTipLic)
        Me.PTorneLinWeb.Location = New System.Drawing.Point(23, 42)
        Me.PTorneLinWeb.Name = "PTorneLinWeb"
        Me.PTorneLinWeb.Size = New System.Drawing.Size(590, 300)
        Me.PTorneLinWeb.TabIndex = 1
        '
        'LBMwwWebTipEmp
        '
        Me.LBMwwWebTipEmp.AutoSize = True
        Me.LBMwwWebTipEmp.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebTipEmp.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMwwWebTipEmp.Location = New System.Drawing.Point(200, 32)
        Me.LBMwwWebTipEmp.Name = "LBMwwWebTipEmp"
        Me.LBMwwWebTipEmp.Size = New System.Drawing.Size(119, 15)
        Me.LBMwwWebTipEmp.TabIndex = 3
        Me.LBMwwWebTipEmp.Text = "LBMwwWebTipEmp"
        '
        'LBMwwWebPEmp
        '
        Me.LBMwwWebPEmp.AutoSize = True
        Me.LBMwwWebPEmp.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebPEmp.Location = New System.Drawing.Point(20, 32)
        Me.LBMwwWebPEmp.Name = "LBMwwWebPEmp"
        Me.LBMwwWebPEmp.Size = New System.Drawing.Size(104, 15)
        Me.LBMwwWebPEmp.TabIndex = 2
        Me.LBMwwWebPEmp.Text = "LBMwwWebPEmp"
        '
        'LVMwwWeb
        '
        Me.LVMwwWeb.CellEditUseWholeCell = False
        Me.LVMwwWeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.LVMwwWeb.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMwwWeb.FullRowSelect = True
        Me.LVMwwWeb.HideSelection = False
        Me.LVMwwWeb.Location = New System.Drawing.Point(20, 52)
        Me.LVMwwWeb.MultiSelect = False
        Me.LVMwwWeb.Name = "LVMwwWeb"
        Me.LVMwwWeb.ShowGroups = False
        Me.LVMwwWeb.ShowItemToolTips = True
        Me.LVMwwWeb.Size = New System.Drawing.Size(540, 230)
        Me.LVMwwWeb.TabIndex = 5
        Me.LVMwwWeb.UseCompatibleStateImageBehavior = False
        Me.LVMwwWeb.View = System.Windows.Forms.View.Details
        '
        'LBMwwWebPLivres
        '
        Me.LBMwwWebPLivres.AutoSize = True
        Me.LBMwwWebPLivres.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebPLivres.Location = New System.Drawing.Point(457, 32)
        Me.LBMwwWebPLivres.Name = "LBMwwWebPLivres"
        Me.LBMwwWebPLivres.Size = New System.Drawing.Size(110, 15)
        Me.LBMwwWebPLivres.TabIndex = 4
        Me.LBMwwWebPLivres.Text = "LBMwwWebPLivres"
        '
        'LBMwwWebPLic
        '
        Me.LBMwwWebPLic.AutoSize = True
        Me.LBMwwWebPLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebPLic.Location = New System.Drawing.Point(20, 12)
        Me.LBMwwWebPLic.Name = "LBMwwWebPLic"
        Me.LBMwwWebPLic.Size = New System.Drawing.Size(95, 15)
        Me.LBMwwWebPLic.TabIndex = 0
        Me.LBMwwWebPLic.Text = "LBMwwWebPLic"
        '
        'LBMwwWebTipLic
        '
        Me.LBMwwWebTipLic.AutoSize = True
        Me.LBMwwWebTipLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebTipLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMwwWebTipLic.Location = New System.Drawing.Point(200, 12)
        Me.LBMwwWebTipLic.Name = "LBMwwWebTipLic"
        Me.LBMwwWebTipLic.Size = New System.Drawing.Size(110, 15)
        Me.LBMwwWebTipLic.TabIndex = 1
        Me.LBMwwWebTipLic.Text = "LBMwwWebTipLic"
        '
        'Acerca
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 540)
        Me.Controls.Add(Me.PAcerca)
        Me.Controls.Add(Me.LBClose)
        Me.Controls.Add(Me.LBLicenciado)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Acerca"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acerca InnWinWin"
        CType(Me.AcercaImagem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LVPostos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAcerca.ResumeLayout(False)
        Me.PAcerca.PerformLayout()
        Me.PModuloBase.ResumeLayout(False)
        Me.PModuloBase.PerformLayout()
        Me.PModuloAdicionais.ResumeLayout(False)
        Me.PModuloAdicionais.PerformLayout()
        Me.PTorneLinWeb.ResumeLayout(False)
        Me.PTorneLinWeb.PerformLayout()
        CType(Me.LVMwwWeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AcercaImagem As System.Windows.Forms.PictureBox
    Friend WithEvents LVPostos As WindowsControl.ObjListView
    Friend WithEvents LBVersao As System.Windows.Forms.Label
    Friend WithEvents LBPostos As System.Windows.Forms.Label
    Friend WithEvents LBEmpresa As System.Windows.Forms.Label
    Friend WithEvents LBMorada As System.Windows.Forms.Label
    Friend WithEvents LBLocalidade As System.Windows.Forms.Label
    Friend WithEvents LBFax As System.Windows.Forms.Label
    Friend WithEvents LBTelefone As System.Windows.Forms.Label
    Friend WithEvents LBSite As System.Windows.Forms.LinkLabel
    Friend WithEvents LBMail As System.Windows.Forms.LinkLabel
    Friend WithEvents Limpar As System.Windows.Forms.Button
    Friend WithEvents PalavraPasse As System.Windows.Forms.TextBox
    Friend WithEvents LBPalavraPasse As System.Windows.Forms.Label
    Friend WithEvents LBUtilizador As System.Windows.Forms.Label
    Friend WithEvents LBLicenciado As System.Windows.Forms.Label
    Friend WithEvents LBPrdTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBPrdDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBPrd As System.Windows.Forms.Label
    Friend WithEvents LBPedMan As System.Windows.Forms.Label
    Friend WithEvents LBPedManTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBPedManDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBMatsDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBMatsTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBMats As System.Windows.Forms.Label
    Friend WithEvents LBClose As System.Windows.Forms.Label
    Friend WithEvents LBCOrcDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBCOrcTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBCOrc As System.Windows.Forms.Label
    Friend WithEvents LBEncsDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBEncsTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBEncs As System.Windows.Forms.Label
    Friend WithEvents LBPedCmpDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBPedCmpTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBPedCmp As System.Windows.Forms.Label
    Friend WithEvents LBPedMatDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBPedMatTipoLic As System.Windows.Forms.Label
    Friend WithEvents LBPedMat As System.Windows.Forms.Label
    Friend WithEvents LBModuloBase As System.Windows.Forms.Label
    Friend WithEvents LBModuloAdicionais As System.Windows.Forms.Label
    Friend WithEvents LBTorneLinWeb As System.Windows.Forms.Label
    Friend WithEvents PAcerca As System.Windows.Forms.Panel
    Friend WithEvents PModuloBase As System.Windows.Forms.Panel
    Friend WithEvents PTorneLinWeb As System.Windows.Forms.Panel
    Friend WithEvents PModuloAdicionais As System.Windows.Forms.Panel
    Friend WithEvents LBPempDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBPempPostos As System.Windows.Forms.Label
    Friend WithEvents LBPEmp As System.Windows.Forms.Label
    Friend WithEvents LBPLic As System.Windows.Forms.Label
    Friend WithEvents LBPLicPostos As System.Windows.Forms.Label
    Friend WithEvents LBQuicksTipLic As System.Windows.Forms.Label
    Friend WithEvents LBQuicks As System.Windows.Forms.Label
    Friend WithEvents LBPedManWebDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBPedManWebTipLic As System.Windows.Forms.Label
    Friend WithEvents LBPedManWeb As System.Windows.Forms.Label
    Friend WithEvents LBMailsDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBMailsTipLic As System.Windows.Forms.Label
    Friend WithEvents LBMails As System.Windows.Forms.Label
    Friend WithEvents LVMwwWeb As BrightIdeasSoftware.ObjectListView
    Friend WithEvents LBMwwWebPLivres As System.Windows.Forms.Label
    Friend WithEvents LBMwwWebPLic As System.Windows.Forms.Label
    Friend WithEvents LBMwwWebTipLic As System.Windows.Forms.Label
    Friend WithEvents LBSATDataFim As System.Windows.Forms.Label
    Friend WithEvents LBSAT As System.Windows.Forms.Label
    Friend WithEvents LBQuicksDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBReportsDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBReportsTipLic As System.Windows.Forms.Label
    Friend WithEvents LBReports As System.Windows.Forms.Label
    Friend WithEvents LBImportDataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBImportTipLic As System.Windows.Forms.Label
    Friend WithEvents LBImport As System.Windows.Forms.Label
    Friend WithEvents LBMwwWebPEmp As System.Windows.Forms.Label
    Friend WithEvents LBMwwWebTipEmp As System.Windows.Forms.Label
    Friend WithEvents LBSLADataFimLic As System.Windows.Forms.Label
    Friend WithEvents LBSLATipLic As System.Windows.Forms.Label
    Friend WithEvents LBSLA As System.Windows.Forms.Label
End Class
