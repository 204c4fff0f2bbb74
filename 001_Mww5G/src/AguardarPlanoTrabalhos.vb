' Shows a waiting dialog that starts one of four background workers, chosen by which option is
' checked on Principal.ImpPlanoTrabalhos. Load sets the localized texts through Funcoes.LoadString
' and shows the wait cursor. Shown then starts the chosen worker. Each worker can report progress
' and be cancelled, matching the progress bar, the phase label and the Cancelar button.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AguardarPlanoTrabalhos
    Inherits System.Windows.Forms.Form

    Dim DSFMP As New DataSet
    Dim DSFMPPrev As New DataSet

    ''' <summary>
    ''' Both helpers copy Principal.Produto when the form is constructed, so it must already be set
    ''' by then.
    ''' </summary>
    Private Funcoes As New Functions With
    {
        .Produto = Principal.Produto
    }

    Dim Propriedades As New Properties With
    {
        .Produto = Principal.Produto
       }

    Public CodIntPlano As Integer
    ''' <summary>
    ''' Public so other forms can reach it; it starts as False.
    ''' </summary>
    Public Resultado As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure base disposal still runs if disposing the components
        ' throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AguardarPlanoTrabalhos))
        Me.BWPlanoTrabalhos = New System.ComponentModel.BackgroundWorker()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PBPlanoTrabalhos = New System.Windows.Forms.PictureBox()
        Me.LBFase = New System.Windows.Forms.Label()
        Me.LBAguardar = New System.Windows.Forms.Label()
        Me.PBAguardar = New System.Windows.Forms.ProgressBar()
        Me.BWCustosPlaneados = New System.ComponentModel.BackgroundWorker()
        Me.BWMaoObra = New System.ComponentModel.BackgroundWorker()
        Me.BWMateriais = New System.ComponentModel.BackgroundWorker()
        Me.Panel1.SuspendLayout()
        CType(Me.PBPlanoTrabalhos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BWPlanoTrabalhos
        '
        Me.BWPlanoTrabalhos.WorkerReportsProgress = True
        Me.BWPlanoTrabalhos.WorkerSupportsCancellation = True
        '
        'Cancelar
        '
        Me.Cancelar.Location = New System.Drawing.Point(347, 90)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 1
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PBPlanoTrabalhos)
        Me.Panel1.Controls.Add(Me.LBFase)
        Me.Panel1.Controls.Add(Me.LBAguardar)
        Me.Panel1.Controls.Add(Me.PBAguardar)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(436, 84)
        Me.Panel1.TabIndex = 0
        '
        'PBPlanoTrabalhos
        '
        Me.PBPlanoTrabalhos.Image = CType(resources.GetObject("PBPlanoTrabalhos.Image"), System.Drawing.Image)
        Me.PBPlanoTrabalhos.Location = New System.Drawing.Point(406, 17)
        Me.PBPlanoTrabalhos.Name = "PBPlanoTrabalhos"
        Me.PBPlanoTrabalhos.Size = New System.Drawing.Size(16, 16)
        Me.PBPlanoTrabalhos.TabIndex = 5
        Me.PBPlanoTrabalhos.TabStop = False
        '
        'LBFase
        '
        Me.LBFase.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LBFase.Location = New System.Drawing.Point(342, 18)
        Me.LBFase.Name = "LBFase"
        Me.LBFase.Size = New System.Drawing.Size(60, 13)
        Me.LBFase.TabIndex = 1
        Me.LBFase.Text = "01 / 03"
        Me.LBFase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBAguardar
        '
        Me.LBAguardar.AutoSize = True
        Me.LBAguardar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LBAguardar.Location = New System.Drawing.Point(20, 18)
        Me.LBAguardar.Name = "LBAguardar"
        Me.LBAguardar.Size = New System.Drawing.Size(66, 13)
        Me.LBAguardar.TabIndex = 0
        Me.LBAguardar.Text = "LBAguardar"
        '
        'PBAguardar
        '
        Me.PBAguardar.Location = New System.Drawing.Point(18, 42)
        Me.PBAguardar.Name = "PBAguardar"
        Me.PBAguardar.Size = New System.Drawing.Size(404, 23)
        Me.PBAguardar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PBAguardar.TabIndex = 2
        '
        'BWCustosPlaneados
        '
        Me.BWCustosPlaneados.WorkerReportsProgress = True
        Me.BWCustosPlaneados.WorkerSupportsCancellation = True
        '
        'BWMaoObra
        '
        Me.BWMaoObra.WorkerReportsProgress = True
        Me.BWMaoObra.WorkerSupportsCancellation = True
        '
        'BWMateriais
        '
        Me.BWMateriais.WorkerReportsProgress = True
        Me.BWMateriais.WorkerSupportsCancellation = True
        '
        'AguardarPlanoTrabalhos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(434, 121)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AguardarPlanoTrabalhos"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TorneLin"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PBPlanoTrabalhos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BWPlanoTrabalhos As System.ComponentModel.BackgroundWorker
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PBAguardar As System.Windows.Forms.ProgressBar
    Friend WithEvents LBAguardar As System.Windows.Forms.Label
    Friend WithEvents LBFase As System.Windows.Forms.Label
    Friend WithEvents PBPlanoTrabalhos As PictureBox
    Friend WithEvents BWCustosPlaneados As System.ComponentModel.BackgroundWorker
    Friend WithEvents BWMaoObra As System.ComponentModel.BackgroundWorker
    Friend WithEvents BWMateriais As System.ComponentModel.BackgroundWorker

    Private Sub AguardarPlanoTrabalhos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        With Funcoes
            Me.Text = .LoadString("F0020")

            LBAguardar.Text = .LoadString("F2173") & "..."
            Cancelar.Text = .LoadString("F0076")
        End With

    End Sub

    ''' <summary>
    ''' Workers start in Shown rather than Load so the dialog is on screen first. Only the first
    ''' checked option starts a worker, and none starts if no option is checked.
    ''' </summary>
    Private Sub AguardarPlanoTrabalhos_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        If Principal.ImpPlanoTrabalhos.OpPlanoTrabalhos.Checked Then
            BWPlanoTrabalhos.RunWorkerAsync()

        ElseIf Principal.ImpPlanoTrabalhos.OpCustosPlaneados.Checked Then
            BWCustosPlaneados.RunWorkerAsync()

        ElseIf Principal.ImpPlanoTrabalhos.OpMaoObra.Checked Then
            BWMaoObra.RunWorkerAsync()

        ElseIf Principal.ImpPlanoTrabalhos.OpMateriais.Checked Then
            BWMateriais.RunWorkerAsync()
        End If
    End Sub

End Class
