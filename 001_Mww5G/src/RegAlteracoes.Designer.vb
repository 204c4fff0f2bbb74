<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegAlteracoes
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
    Me.GBCriterio = New System.Windows.Forms.GroupBox()
    Me.LBCodigo01 = New System.Windows.Forms.Label()
    Me.Codigo01 = New System.Windows.Forms.TextBox()
    Me.LBOperacao = New System.Windows.Forms.Label()
    Me.CBOperacao = New System.Windows.Forms.ComboBox()
    Me.LBTabela = New System.Windows.Forms.Label()
    Me.CBTabela = New System.Windows.Forms.ComboBox()
    Me.DataInicio = New WindowsControl.DateControl()
    Me.LBDataInicio = New System.Windows.Forms.Label()
    Me.LBDataFim = New System.Windows.Forms.Label()
    Me.DataFim = New WindowsControl.DateControl()
    Me.Fechar = New System.Windows.Forms.Button()
    Me.LVAlteracoes = New WindowsControl.ListViewMWW()
    Me.Carregar = New System.Windows.Forms.Button()
    Me.Detalhes = New System.Windows.Forms.Button()
    Me.Imprimir = New System.Windows.Forms.Button()
    Me.LBCodigo02 = New System.Windows.Forms.Label()
    Me.Codigo02 = New System.Windows.Forms.TextBox()
    Me.GBCriterio.SuspendLayout()
    Me.SuspendLayout()
    '
    'GBCriterio
    '
    Me.GBCriterio.BackColor = System.Drawing.SystemColors.Control
    Me.GBCriterio.Controls.Add(Me.LBCodigo02)
    Me.GBCriterio.Controls.Add(Me.Codigo02)
    Me.GBCriterio.Controls.Add(Me.LBCodigo01)
    Me.GBCriterio.Controls.Add(Me.Codigo01)
    Me.GBCriterio.Controls.Add(Me.LBOperacao)
    Me.GBCriterio.Controls.Add(Me.CBOperacao)
    Me.GBCriterio.Controls.Add(Me.LBTabela)
    Me.GBCriterio.Controls.Add(Me.CBTabela)
    Me.GBCriterio.Controls.Add(Me.DataInicio)
    Me.GBCriterio.Controls.Add(Me.LBDataInicio)
    Me.GBCriterio.Controls.Add(Me.LBDataFim)
    Me.GBCriterio.Controls.Add(Me.DataFim)
    Me.GBCriterio.Location = New System.Drawing.Point(16, 16)
    Me.GBCriterio.Name = "GBCriterio"
    Me.GBCriterio.Size = New System.Drawing.Size(740, 80)
    Me.GBCriterio.TabIndex = 0
    Me.GBCriterio.TabStop = False
    '
    'LBCodigo01
    '
    Me.LBCodigo01.AutoSize = True
    Me.LBCodigo01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBCodigo01.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBCodigo01.Location = New System.Drawing.Point(547, 16)
    Me.LBCodigo01.Name = "LBCodigo01"
    Me.LBCodigo01.Size = New System.Drawing.Size(0, 13)
    Me.LBCodigo01.TabIndex = 8
    '
    'Codigo01
    '
    Me.Codigo01.Location = New System.Drawing.Point(550, 32)
    Me.Codigo01.Name = "Codigo01"
    Me.Codigo01.Size = New System.Drawing.Size(80, 20)
    Me.Codigo01.TabIndex = 9
    '
    'LBOperacao
    '
    Me.LBOperacao.AutoSize = True
    Me.LBOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBOperacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBOperacao.Location = New System.Drawing.Point(207, 16)
    Me.LBOperacao.Name = "LBOperacao"
    Me.LBOperacao.Size = New System.Drawing.Size(57, 13)
    Me.LBOperacao.TabIndex = 2
    Me.LBOperacao.Text = "Operação:"
    '
    'CBOperacao
    '
    Me.CBOperacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBOperacao.FormattingEnabled = True
    Me.CBOperacao.Location = New System.Drawing.Point(210, 32)
    Me.CBOperacao.MaxLength = 20
    Me.CBOperacao.Name = "CBOperacao"
    Me.CBOperacao.Size = New System.Drawing.Size(120, 21)
    Me.CBOperacao.TabIndex = 3
    '
    'LBTabela
    '
    Me.LBTabela.AutoSize = True
    Me.LBTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBTabela.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBTabela.Location = New System.Drawing.Point(15, 16)
    Me.LBTabela.Name = "LBTabela"
    Me.LBTabela.Size = New System.Drawing.Size(45, 13)
    Me.LBTabela.TabIndex = 0
    Me.LBTabela.Text = "Módulo:"
    '
    'CBTabela
    '
    Me.CBTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBTabela.FormattingEnabled = True
    Me.CBTabela.Location = New System.Drawing.Point(18, 32)
    Me.CBTabela.MaxLength = 20
    Me.CBTabela.Name = "CBTabela"
    Me.CBTabela.Size = New System.Drawing.Size(180, 21)
    Me.CBTabela.TabIndex = 1
    '
    'DataInicio
    '
    Me.DataInicio.DateValue = ""
    Me.DataInicio.Location = New System.Drawing.Point(350, 32)
    Me.DataInicio.Name = "DataInicio"
    Me.DataInicio.ReadOnlyDate = False
    Me.DataInicio.Size = New System.Drawing.Size(85, 20)
    Me.DataInicio.TabIndex = 5
    '
    'LBDataInicio
    '
    Me.LBDataInicio.AutoSize = True
    Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBDataInicio.ForeColor = System.Drawing.SystemColors.WindowText
    Me.LBDataInicio.Location = New System.Drawing.Point(347, 16)
    Me.LBDataInicio.Name = "LBDataInicio"
    Me.LBDataInicio.Size = New System.Drawing.Size(24, 13)
    Me.LBDataInicio.TabIndex = 4
    Me.LBDataInicio.Text = "De:"
    '
    'LBDataFim
    '
    Me.LBDataFim.AutoSize = True
    Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBDataFim.ForeColor = System.Drawing.SystemColors.WindowText
    Me.LBDataFim.Location = New System.Drawing.Point(447, 16)
    Me.LBDataFim.Name = "LBDataFim"
    Me.LBDataFim.Size = New System.Drawing.Size(17, 13)
    Me.LBDataFim.TabIndex = 6
    Me.LBDataFim.Text = "A:"
    '
    'DataFim
    '
    Me.DataFim.DateValue = ""
    Me.DataFim.Location = New System.Drawing.Point(450, 32)
    Me.DataFim.Name = "DataFim"
    Me.DataFim.ReadOnlyDate = False
    Me.DataFim.Size = New System.Drawing.Size(85, 20)
    Me.DataFim.TabIndex = 7
    '
    'Fechar
    '
    Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Fechar.Location = New System.Drawing.Point(681, 486)
    Me.Fechar.Name = "Fechar"
    Me.Fechar.Size = New System.Drawing.Size(75, 23)
    Me.Fechar.TabIndex = 5
    Me.Fechar.Text = "Fechar"
    Me.Fechar.UseVisualStyleBackColor = True
    '
    'LVAlteracoes
    '
    Me.LVAlteracoes.Font = New System.Drawing.Font("Segoe UI", 9.75!)
    Me.LVAlteracoes.FullRowSelect = True
    Me.LVAlteracoes.HideSelection = False
    Me.LVAlteracoes.Location = New System.Drawing.Point(16, 120)
    Me.LVAlteracoes.MultiSelect = False
    Me.LVAlteracoes.Name = "LVAlteracoes"
    Me.LVAlteracoes.ShowItemToolTips = True
    Me.LVAlteracoes.Size = New System.Drawing.Size(740, 360)
    Me.LVAlteracoes.TabIndex = 1
    Me.LVAlteracoes.UseCompatibleStateImageBehavior = False
    Me.LVAlteracoes.View = System.Windows.Forms.View.Details
    '
    'Carregar
    '
    Me.Carregar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Carregar.Location = New System.Drawing.Point(438, 486)
    Me.Carregar.Name = "Carregar"
    Me.Carregar.Size = New System.Drawing.Size(75, 23)
    Me.Carregar.TabIndex = 2
    Me.Carregar.Text = "Carregar"
    Me.Carregar.UseVisualStyleBackColor = True
    '
    'Detalhes
    '
    Me.Detalhes.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Detalhes.Location = New System.Drawing.Point(520, 486)
    Me.Detalhes.Name = "Detalhes"
    Me.Detalhes.Size = New System.Drawing.Size(75, 23)
    Me.Detalhes.TabIndex = 3
    Me.Detalhes.Text = "Detalhes"
    Me.Detalhes.UseVisualStyleBackColor = True
    '
    'Imprimir
    '
    Me.Imprimir.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Imprimir.Location = New System.Drawing.Point(600, 486)
    Me.Imprimir.Name = "Imprimir"
    Me.Imprimir.Size = New System.Drawing.Size(75, 23)
    Me.Imprimir.TabIndex = 4
    Me.Imprimir.Text = "Imprimir"
    Me.Imprimir.UseVisualStyleBackColor = True
    '
    'LBCodigo02
    '
    Me.LBCodigo02.AutoSize = True
    Me.LBCodigo02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBCodigo02.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBCodigo02.Location = New System.Drawing.Point(637, 16)
    Me.LBCodigo02.Name = "LBCodigo02"
    Me.LBCodigo02.Size = New System.Drawing.Size(0, 13)
    Me.LBCodigo02.TabIndex = 10
    '
    'Codigo02
    '
    Me.Codigo02.Location = New System.Drawing.Point(640, 32)
    Me.Codigo02.Name = "Codigo02"
    Me.Codigo02.Size = New System.Drawing.Size(80, 20)
    Me.Codigo02.TabIndex = 11
    '
    'RegAlteracoes
    '
    Me.AcceptButton = Me.Carregar
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Fechar
    Me.ClientSize = New System.Drawing.Size(770, 519)
    Me.Controls.Add(Me.Imprimir)
    Me.Controls.Add(Me.Detalhes)
    Me.Controls.Add(Me.Carregar)
    Me.Controls.Add(Me.Fechar)
    Me.Controls.Add(Me.LVAlteracoes)
    Me.Controls.Add(Me.GBCriterio)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RegAlteracoes"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Registo Alterações"
    Me.GBCriterio.ResumeLayout(False)
    Me.GBCriterio.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GBCriterio As System.Windows.Forms.GroupBox
  Friend WithEvents Fechar As System.Windows.Forms.Button
  Friend WithEvents LVAlteracoes As WindowsControl.ListViewMWW
  Friend WithEvents CBTabela As System.Windows.Forms.ComboBox
  Friend WithEvents DataFim As WindowsControl.DateControl
  Friend WithEvents DataInicio As WindowsControl.DateControl
  Friend WithEvents LBDataInicio As System.Windows.Forms.Label
  Friend WithEvents LBDataFim As System.Windows.Forms.Label
  Friend WithEvents Carregar As System.Windows.Forms.Button
  Friend WithEvents LBTabela As System.Windows.Forms.Label
  Friend WithEvents LBCodigo01 As System.Windows.Forms.Label
  Friend WithEvents Codigo01 As System.Windows.Forms.TextBox
  Friend WithEvents LBOperacao As System.Windows.Forms.Label
  Friend WithEvents CBOperacao As System.Windows.Forms.ComboBox
  Friend WithEvents Detalhes As System.Windows.Forms.Button
  Friend WithEvents Imprimir As System.Windows.Forms.Button
  Friend WithEvents LBCodigo02 As System.Windows.Forms.Label
  Friend WithEvents Codigo02 As System.Windows.Forms.TextBox
End Class
