' A dialog that asks for a year, fills its captions with localized strings for the product the
' caller set, and opens with its progress area hidden. It holds a BackgroundWorker that reports
' progress and can be cancelled. Closing the form requests cancellation and waits for the worker
' to stop before it returns OK.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ActualizarParamAuto
    Inherits System.Windows.Forms.Form

#Region "Variáveis"
    ReadOnly Funcoes As New Functions
    ReadOnly Propriedades As New Properties
    Dim DSCenCustos As New DataSet, DSObjectos As New DataSet, DSSistemas As New DataSet
    ''' <summary>
    ''' The caller must set this before the form loads, because Load copies it into Funcoes and
    ''' Propriedades before any string is loaded.
    ''' </summary>
    Public Produto As String
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActualizarParamAuto))
        Me.PParamAuto = New System.Windows.Forms.Panel()
        Me.Ano = New System.Windows.Forms.TextBox()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.PicParamAuto = New System.Windows.Forms.PictureBox()
        Me.PBParamAuto = New System.Windows.Forms.ProgressBar()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.Calcular = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.BWParamAuto = New System.ComponentModel.BackgroundWorker()
        Me.PParamAuto.SuspendLayout()
        CType(Me.PicParamAuto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PParamAuto
        '
        Me.PParamAuto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PParamAuto.BackColor = System.Drawing.Color.White
        Me.PParamAuto.Controls.Add(Me.Ano)
        Me.PParamAuto.Controls.Add(Me.LB2)
        Me.PParamAuto.Controls.Add(Me.PicParamAuto)
        Me.PParamAuto.Controls.Add(Me.PBParamAuto)
        Me.PParamAuto.Controls.Add(Me.LB1)
        Me.PParamAuto.Location = New System.Drawing.Point(0, 0)
        Me.PParamAuto.Name = "PParamAuto"
        Me.PParamAuto.Size = New System.Drawing.Size(505, 100)
        Me.PParamAuto.TabIndex = 0
        '
        'Ano
        '
        Me.Ano.Location = New System.Drawing.Point(50, 20)
        Me.Ano.MaxLength = 4
        Me.Ano.Name = "Ano"
        Me.Ano.Size = New System.Drawing.Size(36, 20)
        Me.Ano.TabIndex = 1
        Me.Ano.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.Location = New System.Drawing.Point(16, 42)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(181, 13)
        Me.LB2.TabIndex = 2
        Me.LB2.Text = "Aguarde um momento por favor..."
        '
        'PicParamAuto
        '
        Me.PicParamAuto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicParamAuto.Image = CType(resources.GetObject("PicParamAuto.Image"), System.Drawing.Image)
        Me.PicParamAuto.Location = New System.Drawing.Point(442, 8)
        Me.PicParamAuto.Name = "PicParamAuto"
        Me.PicParamAuto.Size = New System.Drawing.Size(48, 48)
        Me.PicParamAuto.TabIndex = 4
        Me.PicParamAuto.TabStop = False
        '
        'PBParamAuto
        '
        Me.PBParamAuto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBParamAuto.Location = New System.Drawing.Point(16, 60)
        Me.PBParamAuto.Name = "PBParamAuto"
        Me.PBParamAuto.Size = New System.Drawing.Size(474, 23)
        Me.PBParamAuto.TabIndex = 3
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1.Location = New System.Drawing.Point(16, 22)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(24, 13)
        Me.LB1.TabIndex = 0
        Me.LB1.Text = "LB1"
        '
        'Calcular
        '
        Me.Calcular.Location = New System.Drawing.Point(16, 106)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(100, 23)
        Me.Calcular.TabIndex = 1
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fechar.Location = New System.Drawing.Point(415, 106)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 2
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'BWParamAuto
        '
        Me.BWParamAuto.WorkerReportsProgress = True
        Me.BWParamAuto.WorkerSupportsCancellation = True
        '
        'ActualizarParamAuto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(502, 136)
        Me.Controls.Add(Me.Calcular)
        Me.Controls.Add(Me.PParamAuto)
        Me.Controls.Add(Me.Fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActualizarParamAuto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizar Parâmetros Automáticos"
        Me.PParamAuto.ResumeLayout(False)
        Me.PParamAuto.PerformLayout()
        CType(Me.PicParamAuto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LB1 As Label
    Friend WithEvents LB2 As Label
    Friend WithEvents PicParamAuto As PictureBox
    Friend WithEvents PBParamAuto As ProgressBar
    Friend WithEvents PParamAuto As Panel
    Friend WithEvents Calcular As Button
    Friend WithEvents Fechar As Button
    Public WithEvents BWParamAuto As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ano As TextBox

    Private Sub ActualizarParamAuto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' CancelAsync only requests a stop. DoEvents keeps the UI thread pumping so the worker's
        ' completion can arrive and clear IsBusy; without it this wait would never end.
        If BWParamAuto.IsBusy Then BWParamAuto.CancelAsync()
        Do Until Not BWParamAuto.IsBusy
            Application.DoEvents()
        Loop
        ' The dialog reports OK however it was closed.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ActualizarParamAuto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Funcoes.Produto = Produto
        Propriedades.Produto = Produto

        With Funcoes
            Me.Text = .LoadString("F4333")
            LB1.Text = .LoadString("F4335")
            ' Ano sits 2 px right of the auto-sized label. For example, with LB1 at X=16 and width
            ' 100, Ano goes to 118 and the form becomes 198 wide.
            Ano.Location = New Point(LB1.Location.X + LB1.Width + 2, Ano.Location.Y)
            If Not String.IsNullOrEmpty(LB1.Text) Then Size = New Size(Ano.Location.X + 80, Height)
            Ano.Text = Now.Year
            LB2.Text = .LoadString("F1508")
            Calcular.Text = .LoadString("F0989")
            Fechar.Text = .LoadString("F0004")
        End With

        ActiveControl = Ano

        LB2.Visible = False
        PicParamAuto.Visible = False
        PBParamAuto.Visible = False
        ' This removes 44 px for the hidden wait label and progress bar, so the panel goes from
        ' 100 to 56 high and the buttons move from Y 106 to 62.
        PParamAuto.Size = New Size(PParamAuto.Width, PParamAuto.Height - 44)
        Calcular.Location = New Point(Calcular.Location.X, Calcular.Location.Y - 44)
        Fechar.Location = New Point(Fechar.Location.X, Fechar.Location.Y - 44)
        Size = New Size(Width, Height - 44)

        CenterToScreen()
    End Sub

#Region "Ano"
    Private Sub Ano_GotFocus(sender As Object, e As EventArgs) Handles Ano.GotFocus
        Ano.SelectAll()
    End Sub

    Private Sub Ano_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Ano.KeyPress
        ' Each typed character is replaced by whatever ValidarNumeroInteiro returns, and MaxLength
        ' caps the entry at four characters.
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub
#End Region

End Class
