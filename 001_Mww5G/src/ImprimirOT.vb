' Defines a fixed-size dialog for choosing how a report is printed. It has three groups: a scope
' group (OpUm, OpSel, OpTodos), a report-type group where most option buttons sit beside a
' dropdown list, and a destination group for preview or printer. InitializeComponent builds and
' places every control and must run in the constructor before any control is touched. The public
' fields Condição, CondObjectos, Filtro and OrdImprimir can be set or read by the code that opens
' the dialog.
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Campos"

    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties
    Dim Alterar As Boolean = True
    Dim Descritivo As String = String.Empty
    ''' <summary>
    ''' CondObjectos has no initializer, so it starts as Nothing, while Condição starts as an empty
    ''' string.
    ''' </summary>
    Public Condição As String = String.Empty, CondObjectos As String
    Public Filtro As String
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

#End Region

    ''' <summary>
    ''' Until InitializeComponent runs, every WithEvents control field below is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally lets the base form release its handle and child controls even if disposing
        ' the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not from finalization,
            ' and only if it was ever assigned.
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
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.OpSel = New System.Windows.Forms.RadioButton
        Me.OpTodos = New System.Windows.Forms.RadioButton
        Me.OpUm = New System.Windows.Forms.RadioButton
        Me.GBRelatório = New System.Windows.Forms.GroupBox
        Me.CBProjFactura = New System.Windows.Forms.ComboBox
        Me.Opcao9 = New System.Windows.Forms.RadioButton
        Me.CBRelTrabalhos = New System.Windows.Forms.ComboBox
        Me.Opcao8 = New System.Windows.Forms.RadioButton
        Me.CBDesvios = New System.Windows.Forms.ComboBox
        Me.CBDocumentos = New System.Windows.Forms.ComboBox
        Me.Opcao7 = New System.Windows.Forms.RadioButton
        Me.Opcao12 = New System.Windows.Forms.RadioButton
        Me.Opcao11 = New System.Windows.Forms.RadioButton
        Me.CBRelatorio = New System.Windows.Forms.ComboBox
        Me.CBOT = New System.Windows.Forms.ComboBox
        Me.Opcao6 = New System.Windows.Forms.RadioButton
        Me.Opcao4 = New System.Windows.Forms.RadioButton
        Me.CBGrupo = New System.Windows.Forms.ComboBox
        Me.Opcao5 = New System.Windows.Forms.RadioButton
        Me.Opcao10 = New System.Windows.Forms.RadioButton
        Me.Opcao3 = New System.Windows.Forms.RadioButton
        Me.Texto = New System.Windows.Forms.Button
        Me.GBListagem = New System.Windows.Forms.GroupBox
        Me.ParaImpressora = New System.Windows.Forms.RadioButton
        Me.ParaEcrã = New System.Windows.Forms.RadioButton
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.GBRelatório.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.OpSel)
        Me.GB1.Controls.Add(Me.OpTodos)
        Me.GB1.Controls.Add(Me.OpUm)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(420, 92)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'OpSel
        '
        Me.OpSel.AutoEllipsis = True
        Me.OpSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpSel.ForeColor = System.Drawing.Color.RoyalBlue
        Me.OpSel.Location = New System.Drawing.Point(18, 40)
        Me.OpSel.Name = "OpSel"
        Me.OpSel.Size = New System.Drawing.Size(370, 17)
        Me.OpSel.TabIndex = 1
        Me.OpSel.TabStop = True
        Me.OpSel.Text = "OpSel"
        Me.OpSel.UseVisualStyleBackColor = True
        '
        'OpTodos
        '
        Me.OpTodos.AutoEllipsis = True
        Me.OpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTodos.Location = New System.Drawing.Point(18, 60)
        Me.OpTodos.Name = "OpTodos"
        Me.OpTodos.Size = New System.Drawing.Size(370, 17)
        Me.OpTodos.TabIndex = 2
        Me.OpTodos.TabStop = True
        Me.OpTodos.Text = "OpTodos"
        Me.OpTodos.UseVisualStyleBackColor = True
        '
        'OpUm
        '
        Me.OpUm.AutoEllipsis = True
        Me.OpUm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpUm.ForeColor = System.Drawing.Color.DarkBlue
        Me.OpUm.Location = New System.Drawing.Point(18, 20)
        Me.OpUm.Name = "OpUm"
        Me.OpUm.Size = New System.Drawing.Size(370, 17)
        Me.OpUm.TabIndex = 0
        Me.OpUm.TabStop = True
        Me.OpUm.Text = "OpUm"
        Me.OpUm.UseVisualStyleBackColor = True
        '
        'GBRelatório
        '
        Me.GBRelatório.Controls.Add(Me.CBProjFactura)
        Me.GBRelatório.Controls.Add(Me.Opcao9)
        Me.GBRelatório.Controls.Add(Me.CBRelTrabalhos)
        Me.GBRelatório.Controls.Add(Me.Opcao8)
        Me.GBRelatório.Controls.Add(Me.CBDesvios)
        Me.GBRelatório.Controls.Add(Me.CBDocumentos)
        Me.GBRelatório.Controls.Add(Me.Opcao7)
        Me.GBRelatório.Controls.Add(Me.Opcao12)
        Me.GBRelatório.Controls.Add(Me.Opcao11)
        Me.GBRelatório.Controls.Add(Me.CBRelatorio)
        Me.GBRelatório.Controls.Add(Me.CBOT)
        Me.GBRelatório.Controls.Add(Me.Opcao6)
        Me.GBRelatório.Controls.Add(Me.Opcao4)
        Me.GBRelatório.Controls.Add(Me.CBGrupo)
        Me.GBRelatório.Controls.Add(Me.Opcao5)
        Me.GBRelatório.Controls.Add(Me.Opcao10)
        Me.GBRelatório.Controls.Add(Me.Opcao3)
        Me.GBRelatório.Location = New System.Drawing.Point(10, 112)
        Me.GBRelatório.Name = "GBRelatório"
        Me.GBRelatório.Size = New System.Drawing.Size(420, 280)
        Me.GBRelatório.TabIndex = 1
        Me.GBRelatório.TabStop = False
        Me.GBRelatório.Text = "Tipo Relatório"
        '
        'CBProjFactura
        '
        Me.CBProjFactura.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBProjFactura.FormattingEnabled = True
        Me.CBProjFactura.Location = New System.Drawing.Point(148, 168)
        Me.CBProjFactura.Name = "CBProjFactura"
        Me.CBProjFactura.Size = New System.Drawing.Size(170, 21)
        Me.CBProjFactura.TabIndex = 12
        '
        'Opcao9
        '
        Me.Opcao9.AutoSize = True
        Me.Opcao9.Location = New System.Drawing.Point(18, 170)
        Me.Opcao9.Name = "Opcao9"
        Me.Opcao9.Size = New System.Drawing.Size(63, 17)
        Me.Opcao9.TabIndex = 11
        Me.Opcao9.TabStop = True
        Me.Opcao9.Text = "Opção9"
        Me.Opcao9.UseVisualStyleBackColor = True
        '
        'CBRelTrabalhos
        '
        Me.CBRelTrabalhos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRelTrabalhos.FormattingEnabled = True
        Me.CBRelTrabalhos.Location = New System.Drawing.Point(148, 143)
        Me.CBRelTrabalhos.Name = "CBRelTrabalhos"
        Me.CBRelTrabalhos.Size = New System.Drawing.Size(170, 21)
        Me.CBRelTrabalhos.TabIndex = 10
        '
        'Opcao8
        '
        Me.Opcao8.AutoSize = True
        Me.Opcao8.Location = New System.Drawing.Point(18, 145)
        Me.Opcao8.Name = "Opcao8"
        Me.Opcao8.Size = New System.Drawing.Size(63, 17)
        Me.Opcao8.TabIndex = 9
        Me.Opcao8.TabStop = True
        Me.Opcao8.Text = "Opção8"
        Me.Opcao8.UseVisualStyleBackColor = True
        '
        'CBDesvios
        '
        Me.CBDesvios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBDesvios.FormattingEnabled = True
        Me.CBDesvios.Location = New System.Drawing.Point(148, 93)
        Me.CBDesvios.MaxDropDownItems = 10
        Me.CBDesvios.Name = "CBDesvios"
        Me.CBDesvios.Size = New System.Drawing.Size(170, 21)
        Me.CBDesvios.TabIndex = 6
        '
        'CBDocumentos
        '
        Me.CBDocumentos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBDocumentos.FormattingEnabled = True
        Me.CBDocumentos.Location = New System.Drawing.Point(148, 118)
        Me.CBDocumentos.Name = "CBDocumentos"
        Me.CBDocumentos.Size = New System.Drawing.Size(170, 21)
        Me.CBDocumentos.TabIndex = 8
        '
        'Opcao7
        '
        Me.Opcao7.AutoSize = True
        Me.Opcao7.Location = New System.Drawing.Point(18, 120)
        Me.Opcao7.Name = "Opcao7"
        Me.Opcao7.Size = New System.Drawing.Size(63, 17)
        Me.Opcao7.TabIndex = 7
        Me.Opcao7.TabStop = True
        Me.Opcao7.Text = "Opção7"
        Me.Opcao7.UseVisualStyleBackColor = True
        '
        'Opcao12
        '
        Me.Opcao12.AutoSize = True
        Me.Opcao12.Location = New System.Drawing.Point(18, 245)
        Me.Opcao12.Name = "Opcao12"
        Me.Opcao12.Size = New System.Drawing.Size(69, 17)
        Me.Opcao12.TabIndex = 15
        Me.Opcao12.TabStop = True
        Me.Opcao12.Text = "Opção12"
        Me.Opcao12.UseVisualStyleBackColor = True
        '
        'Opcao11
        '
        Me.Opcao11.AutoSize = True
        Me.Opcao11.Location = New System.Drawing.Point(18, 220)
        Me.Opcao11.Name = "Opcao11"
        Me.Opcao11.Size = New System.Drawing.Size(69, 17)
        Me.Opcao11.TabIndex = 14
        Me.Opcao11.TabStop = True
        Me.Opcao11.Text = "Opção11"
        Me.Opcao11.UseVisualStyleBackColor = True
        '
        'CBRelatorio
        '
        Me.CBRelatorio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRelatorio.FormattingEnabled = True
        Me.CBRelatorio.Location = New System.Drawing.Point(148, 68)
        Me.CBRelatorio.MaxDropDownItems = 10
        Me.CBRelatorio.Name = "CBRelatorio"
        Me.CBRelatorio.Size = New System.Drawing.Size(170, 21)
        Me.CBRelatorio.TabIndex = 4
        '
        'CBOT
        '
        Me.CBOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBOT.FormattingEnabled = True
        Me.CBOT.Location = New System.Drawing.Point(148, 43)
        Me.CBOT.MaxDropDownItems = 10
        Me.CBOT.Name = "CBOT"
        Me.CBOT.Size = New System.Drawing.Size(170, 21)
        Me.CBOT.TabIndex = 2
        '
        'Opcao6
        '
        Me.Opcao6.AutoSize = True
        Me.Opcao6.Location = New System.Drawing.Point(18, 95)
        Me.Opcao6.Name = "Opcao6"
        Me.Opcao6.Size = New System.Drawing.Size(63, 17)
        Me.Opcao6.TabIndex = 5
        Me.Opcao6.TabStop = True
        Me.Opcao6.Text = "Opção6"
        Me.Opcao6.UseVisualStyleBackColor = True
        '
        'Opcao4
        '
        Me.Opcao4.AutoSize = True
        Me.Opcao4.Location = New System.Drawing.Point(18, 45)
        Me.Opcao4.Name = "Opcao4"
        Me.Opcao4.Size = New System.Drawing.Size(63, 17)
        Me.Opcao4.TabIndex = 1
        Me.Opcao4.TabStop = True
        Me.Opcao4.Text = "Opção4"
        Me.Opcao4.UseVisualStyleBackColor = True
        '
        'CBGrupo
        '
        Me.CBGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGrupo.FormattingEnabled = True
        Me.CBGrupo.Location = New System.Drawing.Point(148, 243)
        Me.CBGrupo.Name = "CBGrupo"
        Me.CBGrupo.Size = New System.Drawing.Size(170, 21)
        Me.CBGrupo.TabIndex = 16
        '
        'Opcao5
        '
        Me.Opcao5.AutoSize = True
        Me.Opcao5.Location = New System.Drawing.Point(18, 70)
        Me.Opcao5.Name = "Opcao5"
        Me.Opcao5.Size = New System.Drawing.Size(63, 17)
        Me.Opcao5.TabIndex = 3
        Me.Opcao5.TabStop = True
        Me.Opcao5.Text = "Opção5"
        Me.Opcao5.UseVisualStyleBackColor = True
        '
        'Opcao10
        '
        Me.Opcao10.AutoSize = True
        Me.Opcao10.Location = New System.Drawing.Point(18, 195)
        Me.Opcao10.Name = "Opcao10"
        Me.Opcao10.Size = New System.Drawing.Size(69, 17)
        Me.Opcao10.TabIndex = 13
        Me.Opcao10.TabStop = True
        Me.Opcao10.Text = "Opção10"
        Me.Opcao10.UseVisualStyleBackColor = True
        '
        'Opcao3
        '
        Me.Opcao3.AutoSize = True
        Me.Opcao3.Location = New System.Drawing.Point(18, 20)
        Me.Opcao3.Name = "Opcao3"
        Me.Opcao3.Size = New System.Drawing.Size(63, 17)
        Me.Opcao3.TabIndex = 0
        Me.Opcao3.TabStop = True
        Me.Opcao3.Text = "Opção3"
        Me.Opcao3.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 480)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 3
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcrã)
        Me.GBListagem.Location = New System.Drawing.Point(10, 402)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(420, 72)
        Me.GBListagem.TabIndex = 2
        Me.GBListagem.TabStop = False
        Me.GBListagem.Text = "Destino Listagem"
        '
        'ParaImpressora
        '
        Me.ParaImpressora.AutoSize = True
        Me.ParaImpressora.Location = New System.Drawing.Point(18, 40)
        Me.ParaImpressora.Name = "ParaImpressora"
        Me.ParaImpressora.Size = New System.Drawing.Size(60, 17)
        Me.ParaImpressora.TabIndex = 1
        Me.ParaImpressora.TabStop = True
        Me.ParaImpressora.Text = "Imprimir"
        Me.ParaImpressora.UseVisualStyleBackColor = True
        '
        'ParaEcrã
        '
        Me.ParaEcrã.AutoSize = True
        Me.ParaEcrã.Location = New System.Drawing.Point(18, 20)
        Me.ParaEcrã.Name = "ParaEcrã"
        Me.ParaEcrã.Size = New System.Drawing.Size(88, 17)
        Me.ParaEcrã.TabIndex = 0
        Me.ParaEcrã.TabStop = True
        Me.ParaEcrã.Text = "Pré-Visualizar"
        Me.ParaEcrã.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(274, 480)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(355, 480)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'ImprimirOT
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(442, 512)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatório)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Texto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirOT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImprimirOT"
        Me.GB1.ResumeLayout(False)
        Me.GBRelatório.ResumeLayout(False)
        Me.GBRelatório.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Radio buttons that share a GroupBox are mutually exclusive, so exactly one choice can be
    ''' checked in each of the three groups.
    ''' </summary>
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpUm As System.Windows.Forms.RadioButton
    Friend WithEvents OpTodos As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Each report option lines up with the dropdown list two pixels above it, for example Opcao4
    ''' at y 45 with CBOT at y 43. Opcao3, Opcao10 and Opcao11 have no list, and the DropDownList
    ''' style limits every list to its own items.
    ''' </summary>
    Friend WithEvents GBRelatório As System.Windows.Forms.GroupBox
    Friend WithEvents Opcao3 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao5 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao10 As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcrã As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' OK is the AcceptButton, so Enter presses it. Cancelar carries DialogResult.Cancel and is the
    ''' CancelButton, so it or Esc closes the dialog with Cancel.
    ''' </summary>
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents CBGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents Opcao4 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao6 As System.Windows.Forms.RadioButton
    Friend WithEvents CBOT As System.Windows.Forms.ComboBox
    Friend WithEvents Opcao12 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao11 As System.Windows.Forms.RadioButton
    Friend WithEvents CBRelatorio As System.Windows.Forms.ComboBox
    Friend WithEvents CBDocumentos As System.Windows.Forms.ComboBox
    Friend WithEvents Opcao7 As System.Windows.Forms.RadioButton
    Friend WithEvents CBDesvios As System.Windows.Forms.ComboBox
    Friend WithEvents OpSel As System.Windows.Forms.RadioButton
    Friend WithEvents CBRelTrabalhos As System.Windows.Forms.ComboBox
    Friend WithEvents Opcao8 As System.Windows.Forms.RadioButton
    Friend WithEvents CBProjFactura As System.Windows.Forms.ComboBox
    Friend WithEvents Opcao9 As System.Windows.Forms.RadioButton
End Class
