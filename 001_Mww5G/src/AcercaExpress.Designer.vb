<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AcercaExpress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AcercaExpress))
        Me.LBClose = New System.Windows.Forms.Label()
        Me.LBLicenciado = New System.Windows.Forms.Label()
        Me.PAcerca = New System.Windows.Forms.Panel()
        Me.LBDataFimLic = New System.Windows.Forms.Label()
        Me.LBVersao = New System.Windows.Forms.Label()
        Me.LBEmpresa = New System.Windows.Forms.Label()
        Me.LBMorada = New System.Windows.Forms.Label()
        Me.LBLocalidade = New System.Windows.Forms.Label()
        Me.LBTelefone = New System.Windows.Forms.Label()
        Me.LBFax = New System.Windows.Forms.Label()
        Me.LBSite = New System.Windows.Forms.LinkLabel()
        Me.LBMail = New System.Windows.Forms.LinkLabel()
        Me.AcercaImagem = New System.Windows.Forms.PictureBox()
        Me.LBTipoLic = New System.Windows.Forms.Label()
        Me.LBPrd = New System.Windows.Forms.Label()
        Me.PAcerca.SuspendLayout()
        CType(Me.AcercaImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBClose
        '
        Me.LBClose.AutoSize = True
        Me.LBClose.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LBClose.ForeColor = System.Drawing.Color.DarkGray
        Me.LBClose.Location = New System.Drawing.Point(614, 12)
        Me.LBClose.Name = "LBClose"
        Me.LBClose.Size = New System.Drawing.Size(14, 13)
        Me.LBClose.TabIndex = 0
        Me.LBClose.Text = "X"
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
        'PAcerca
        '
        Me.PAcerca.Controls.Add(Me.LBDataFimLic)
        Me.PAcerca.Controls.Add(Me.LBVersao)
        Me.PAcerca.Controls.Add(Me.LBEmpresa)
        Me.PAcerca.Controls.Add(Me.LBMorada)
        Me.PAcerca.Controls.Add(Me.LBLocalidade)
        Me.PAcerca.Controls.Add(Me.LBTelefone)
        Me.PAcerca.Controls.Add(Me.LBFax)
        Me.PAcerca.Controls.Add(Me.LBSite)
        Me.PAcerca.Controls.Add(Me.LBMail)
        Me.PAcerca.Controls.Add(Me.AcercaImagem)
        Me.PAcerca.Controls.Add(Me.LBTipoLic)
        Me.PAcerca.Controls.Add(Me.LBPrd)
        Me.PAcerca.Location = New System.Drawing.Point(3, 50)
        Me.PAcerca.Name = "PAcerca"
        Me.PAcerca.Size = New System.Drawing.Size(634, 200)
        Me.PAcerca.TabIndex = 1
        '
        'LBDataFimLic
        '
        Me.LBDataFimLic.AutoSize = True
        Me.LBDataFimLic.BackColor = System.Drawing.Color.Transparent
        Me.LBDataFimLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFimLic.Location = New System.Drawing.Point(320, 16)
        Me.LBDataFimLic.Name = "LBDataFimLic"
        Me.LBDataFimLic.Size = New System.Drawing.Size(82, 15)
        Me.LBDataFimLic.TabIndex = 2
        Me.LBDataFimLic.Text = "LBDataFimLic"
        '
        'LBVersao
        '
        Me.LBVersao.AutoSize = True
        Me.LBVersao.BackColor = System.Drawing.Color.Transparent
        Me.LBVersao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVersao.Location = New System.Drawing.Point(530, 16)
        Me.LBVersao.Name = "LBVersao"
        Me.LBVersao.Size = New System.Drawing.Size(54, 15)
        Me.LBVersao.TabIndex = 2
        Me.LBVersao.Text = "LBVersão"
        '
        'LBEmpresa
        '
        Me.LBEmpresa.AutoSize = True
        Me.LBEmpresa.BackColor = System.Drawing.Color.Transparent
        Me.LBEmpresa.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEmpresa.Location = New System.Drawing.Point(220, 80)
        Me.LBEmpresa.Name = "LBEmpresa"
        Me.LBEmpresa.Size = New System.Drawing.Size(174, 17)
        Me.LBEmpresa.TabIndex = 3
        Me.LBEmpresa.Text = "Cyberen Management, Lda"
        '
        'LBMorada
        '
        Me.LBMorada.AutoSize = True
        Me.LBMorada.BackColor = System.Drawing.Color.Transparent
        Me.LBMorada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMorada.Location = New System.Drawing.Point(220, 112)
        Me.LBMorada.Name = "LBMorada"
        Me.LBMorada.Size = New System.Drawing.Size(159, 15)
        Me.LBMorada.TabIndex = 4
        Me.LBMorada.Text = "Rua do Exemplo, 1"
        '
        'LBLocalidade
        '
        Me.LBLocalidade.AutoSize = True
        Me.LBLocalidade.BackColor = System.Drawing.Color.Transparent
        Me.LBLocalidade.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLocalidade.Location = New System.Drawing.Point(220, 132)
        Me.LBLocalidade.Name = "LBLocalidade"
        Me.LBLocalidade.Size = New System.Drawing.Size(163, 15)
        Me.LBLocalidade.TabIndex = 5
        Me.LBLocalidade.Text = "0000-000 Localidade - País"
        '
        'LBTelefone
        '
        Me.LBTelefone.AutoSize = True
        Me.LBTelefone.BackColor = System.Drawing.Color.Transparent
        Me.LBTelefone.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTelefone.Location = New System.Drawing.Point(435, 112)
        Me.LBTelefone.Name = "LBTelefone"
        Me.LBTelefone.Size = New System.Drawing.Size(122, 15)
        Me.LBTelefone.TabIndex = 7
        Me.LBTelefone.Text = "Tel:  + 000 000 000 000"
        '
        'LBFax
        '
        Me.LBFax.AutoSize = True
        Me.LBFax.BackColor = System.Drawing.Color.Transparent
        Me.LBFax.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFax.Location = New System.Drawing.Point(435, 132)
        Me.LBFax.Name = "LBFax"
        Me.LBFax.Size = New System.Drawing.Size(123, 15)
        Me.LBFax.TabIndex = 8
        Me.LBFax.Text = "Fax: + 000 000 000 001"
        '
        'LBSite
        '
        Me.LBSite.AutoSize = True
        Me.LBSite.BackColor = System.Drawing.Color.Transparent
        Me.LBSite.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSite.Location = New System.Drawing.Point(220, 152)
        Me.LBSite.Name = "LBSite"
        Me.LBSite.Size = New System.Drawing.Size(126, 15)
        Me.LBSite.TabIndex = 6
        Me.LBSite.TabStop = True
        Me.LBSite.Text = "www.cmms-vendor.example"
        '
        'LBMail
        '
        Me.LBMail.AutoSize = True
        Me.LBMail.BackColor = System.Drawing.Color.Transparent
        Me.LBMail.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMail.Location = New System.Drawing.Point(435, 152)
        Me.LBMail.Name = "LBMail"
        Me.LBMail.Size = New System.Drawing.Size(148, 15)
        Me.LBMail.TabIndex = 9
        Me.LBMail.TabStop = True
        Me.LBMail.Text = "support@cmms-vendor.example"
        '
        'AcercaImagem
        '
        Me.AcercaImagem.BackColor = System.Drawing.Color.Transparent
        Me.AcercaImagem.Image = CType(resources.GetObject("AcercaImagem.Image"), System.Drawing.Image)
        Me.AcercaImagem.Location = New System.Drawing.Point(23, 70)
        Me.AcercaImagem.Name = "AcercaImagem"
        Me.AcercaImagem.Size = New System.Drawing.Size(147, 110)
        Me.AcercaImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AcercaImagem.TabIndex = 6
        Me.AcercaImagem.TabStop = False
        '
        'LBTipoLic
        '
        Me.LBTipoLic.AutoSize = True
        Me.LBTipoLic.BackColor = System.Drawing.Color.Transparent
        Me.LBTipoLic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTipoLic.Location = New System.Drawing.Point(202, 16)
        Me.LBTipoLic.Name = "LBTipoLic"
        Me.LBTipoLic.Size = New System.Drawing.Size(60, 15)
        Me.LBTipoLic.TabIndex = 1
        Me.LBTipoLic.Text = "LBTipoLic"
        '
        'LBPrd
        '
        Me.LBPrd.AutoSize = True
        Me.LBPrd.BackColor = System.Drawing.Color.Transparent
        Me.LBPrd.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrd.Location = New System.Drawing.Point(32, 16)
        Me.LBPrd.Name = "LBPrd"
        Me.LBPrd.Size = New System.Drawing.Size(38, 15)
        Me.LBPrd.TabIndex = 0
        Me.LBPrd.Text = "LBPrd"
        '
        'AcercaExpress
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 252)
        Me.Controls.Add(Me.PAcerca)
        Me.Controls.Add(Me.LBLicenciado)
        Me.Controls.Add(Me.LBClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "AcercaExpress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acerca InnWinWin"
        Me.PAcerca.ResumeLayout(False)
        Me.PAcerca.PerformLayout()
        CType(Me.AcercaImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LBClose As System.Windows.Forms.Label
    Friend WithEvents LBLicenciado As System.Windows.Forms.Label
    Friend WithEvents PAcerca As System.Windows.Forms.Panel
    Friend WithEvents LBTipoLic As Windows.Forms.Label
    Friend WithEvents LBPrd As Windows.Forms.Label
    Friend WithEvents AcercaImagem As Windows.Forms.PictureBox
    Friend WithEvents LBEmpresa As Windows.Forms.Label
    Friend WithEvents LBMorada As Windows.Forms.Label
    Friend WithEvents LBLocalidade As Windows.Forms.Label
    Friend WithEvents LBTelefone As Windows.Forms.Label
    Friend WithEvents LBFax As Windows.Forms.Label
    Friend WithEvents LBSite As Windows.Forms.LinkLabel
    Friend WithEvents LBMail As Windows.Forms.LinkLabel
    Friend WithEvents LBVersao As Windows.Forms.Label
    Friend WithEvents LBDataFimLic As Windows.Forms.Label
End Class
