<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOTTrfPendentes
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.LVPreparacoes = New WindowsControl.ListViewMWW()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.DscOT = New System.Windows.Forms.TextBox()
        Me.EstadoOT = New System.Windows.Forms.Label()
        Me.LBCodOT = New System.Windows.Forms.Label()
        Me.LBDscOT = New System.Windows.Forms.Label()
        Me.TipoTrabalho = New System.Windows.Forms.Button()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.HoraProgramada = New WindowsControl.TimeControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.DataProgramada = New WindowsControl.DateControl()
        Me.LBPreparacoes = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(598, 466)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 14
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(683, 466)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 15
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'LVPreparacoes
        '
        Me.LVPreparacoes.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPreparacoes.FullRowSelect = True
        Me.LVPreparacoes.HideSelection = False
        Me.LVPreparacoes.Location = New System.Drawing.Point(12, 160)
        Me.LVPreparacoes.MultiSelect = False
        Me.LVPreparacoes.Name = "LVPreparacoes"
        Me.LVPreparacoes.ShowItemToolTips = True
        Me.LVPreparacoes.Size = New System.Drawing.Size(747, 300)
        Me.LVPreparacoes.TabIndex = 13
        Me.LVPreparacoes.UseCompatibleStateImageBehavior = False
        Me.LVPreparacoes.View = System.Windows.Forms.View.Details
        '
        'CodOT
        '
        Me.CodOT.BackColor = System.Drawing.Color.White
        Me.CodOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodOT.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodOT.Location = New System.Drawing.Point(12, 32)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.ShortcutsEnabled = False
        Me.CodOT.Size = New System.Drawing.Size(90, 20)
        Me.CodOT.TabIndex = 1
        '
        'DscOT
        '
        Me.DscOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscOT.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DscOT.Location = New System.Drawing.Point(108, 32)
        Me.DscOT.MaxLength = 255
        Me.DscOT.Name = "DscOT"
        Me.DscOT.Size = New System.Drawing.Size(488, 20)
        Me.DscOT.TabIndex = 3
        '
        'EstadoOT
        '
        Me.EstadoOT.BackColor = System.Drawing.Color.AliceBlue
        Me.EstadoOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EstadoOT.ForeColor = System.Drawing.Color.MidnightBlue
        Me.EstadoOT.Location = New System.Drawing.Point(618, 30)
        Me.EstadoOT.Name = "EstadoOT"
        Me.EstadoOT.Size = New System.Drawing.Size(140, 24)
        Me.EstadoOT.TabIndex = 4
        Me.EstadoOT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBCodOT
        '
        Me.LBCodOT.AutoSize = True
        Me.LBCodOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT.ForeColor = System.Drawing.Color.Brown
        Me.LBCodOT.Location = New System.Drawing.Point(12, 16)
        Me.LBCodOT.Name = "LBCodOT"
        Me.LBCodOT.Size = New System.Drawing.Size(50, 13)
        Me.LBCodOT.TabIndex = 0
        Me.LBCodOT.Text = "OT N.º:"
        '
        'LBDscOT
        '
        Me.LBDscOT.AutoSize = True
        Me.LBDscOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscOT.ForeColor = System.Drawing.Color.Brown
        Me.LBDscOT.Location = New System.Drawing.Point(101, 16)
        Me.LBDscOT.Name = "LBDscOT"
        Me.LBDscOT.Size = New System.Drawing.Size(68, 13)
        Me.LBDscOT.TabIndex = 2
        Me.LBDscOT.Text = "Descrição:"
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoTrabalho.ForeColor = System.Drawing.Color.Brown
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 70)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(90, 23)
        Me.TipoTrabalho.TabIndex = 5
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(108, 72)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(488, 20)
        Me.CodTipoTrabalho.TabIndex = 6
        '
        'Responsavel
        '
        Me.Responsavel.Location = New System.Drawing.Point(12, 105)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(90, 23)
        Me.Responsavel.TabIndex = 10
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(108, 107)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(488, 20)
        Me.CodResponsavel.TabIndex = 11
        '
        'HoraProgramada
        '
        Me.HoraProgramada.Location = New System.Drawing.Point(709, 72)
        Me.HoraProgramada.Name = "HoraProgramada"
        Me.HoraProgramada.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramada.TabIndex = 9
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(615, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(72, 13)
        Me.LBData.TabIndex = 7
        Me.LBData.Text = "Data Prog.:"
        '
        'DataProgramada
        '
        Me.DataProgramada.DateValue = ""
        Me.DataProgramada.Location = New System.Drawing.Point(618, 72)
        Me.DataProgramada.Name = "DataProgramada"
        Me.DataProgramada.ReadOnlyDate = False
        Me.DataProgramada.Size = New System.Drawing.Size(85, 20)
        Me.DataProgramada.TabIndex = 8
        '
        'LBPreparacoes
        '
        Me.LBPreparacoes.AutoSize = True
        Me.LBPreparacoes.Location = New System.Drawing.Point(9, 144)
        Me.LBPreparacoes.Name = "LBPreparacoes"
        Me.LBPreparacoes.Size = New System.Drawing.Size(121, 13)
        Me.LBPreparacoes.TabIndex = 12
        Me.LBPreparacoes.Text = "Preparações Pendentes"
        '
        'RegOTTrfPendentes
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(770, 497)
        Me.Controls.Add(Me.LBPreparacoes)
        Me.Controls.Add(Me.HoraProgramada)
        Me.Controls.Add(Me.LBData)
        Me.Controls.Add(Me.DataProgramada)
        Me.Controls.Add(Me.Responsavel)
        Me.Controls.Add(Me.CodResponsavel)
        Me.Controls.Add(Me.TipoTrabalho)
        Me.Controls.Add(Me.CodTipoTrabalho)
        Me.Controls.Add(Me.LBDscOT)
        Me.Controls.Add(Me.LBCodOT)
        Me.Controls.Add(Me.EstadoOT)
        Me.Controls.Add(Me.DscOT)
        Me.Controls.Add(Me.CodOT)
        Me.Controls.Add(Me.LVPreparacoes)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOTTrfPendentes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ordem Trabalho"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Public WithEvents LVPreparacoes As WindowsControl.ListViewMWW
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents DscOT As System.Windows.Forms.TextBox
    Friend WithEvents EstadoOT As System.Windows.Forms.Label
    Friend WithEvents LBCodOT As System.Windows.Forms.Label
    Friend WithEvents LBDscOT As System.Windows.Forms.Label
    Friend WithEvents TipoTrabalho As System.Windows.Forms.Button
    Public WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Public WithEvents CodResponsavel As System.Windows.Forms.TextBox
    Friend WithEvents HoraProgramada As WindowsControl.TimeControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents DataProgramada As WindowsControl.DateControl
    Friend WithEvents LBPreparacoes As System.Windows.Forms.Label
End Class
