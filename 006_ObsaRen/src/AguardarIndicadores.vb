' Builds a fixed-size dialog that shows a progress bar, an image and two text labels inside a
' white panel, with two buttons beneath it. It also creates five BackgroundWorker components, each
' set to report progress and accept cancellation. The caller must set Produto before the form
' loads. On load, that value is copied into three helper objects, and every caption is replaced
' with text looked up by key. Pressing Escape cancels the dialog.
Imports System

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form

    Private ReadOnly Funções As New Functions()
    Private ReadOnly Indicadores As New Indicadores
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Read only in the Load handler, so it must be assigned before the form is shown for the
    ''' helpers and captions to use it.
    ''' </summary>
    Public Produto As String
    Public InputIndCustos As New List(Of InputIndicador)
    Public InputIndIndisponibilidades As New List(Of InputIndicador)
    Public InputIndOTS As New List(Of InputIndicador)
    Public InputIndPTS As New List(Of InputIndicador)

    Public Sub New()
        InitializeComponent()
    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AguardarIndicadores))
        Me.PIndicadores = New System.Windows.Forms.Panel
        Me.LB2 = New System.Windows.Forms.Label
        Me.PicIndicadores = New System.Windows.Forms.PictureBox
        Me.PBIndicadores = New System.Windows.Forms.ProgressBar
        Me.LB1 = New System.Windows.Forms.Label
        Me.Ver = New System.Windows.Forms.Button
        Me.Fechar = New System.Windows.Forms.Button
        Me.BWCalcTempos = New System.ComponentModel.BackgroundWorker
        Me.BWIndCustos = New System.ComponentModel.BackgroundWorker
        Me.BWIndOT = New System.ComponentModel.BackgroundWorker
        Me.BWIndPT = New System.ComponentModel.BackgroundWorker
        Me.BWIndIndisponibilidades = New System.ComponentModel.BackgroundWorker
        Me.PIndicadores.SuspendLayout()
        CType(Me.PicIndicadores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PIndicadores
        '
        Me.PIndicadores.BackColor = System.Drawing.Color.White
        Me.PIndicadores.Controls.Add(Me.LB2)
        Me.PIndicadores.Controls.Add(Me.PicIndicadores)
        Me.PIndicadores.Controls.Add(Me.PBIndicadores)
        Me.PIndicadores.Controls.Add(Me.LB1)
        Me.PIndicadores.Location = New System.Drawing.Point(0, 0)
        Me.PIndicadores.Name = "PIndicadores"
        Me.PIndicadores.Size = New System.Drawing.Size(455, 100)
        Me.PIndicadores.TabIndex = 0
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.Location = New System.Drawing.Point(16, 42)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(181, 13)
        Me.LB2.TabIndex = 1
        Me.LB2.Text = "Aguarde um momento por favor..."
        '
        'PicIndicadores
        '
        Me.PicIndicadores.Image = CType(resources.GetObject("PicIndicadores.Image"), System.Drawing.Image)
        Me.PicIndicadores.Location = New System.Drawing.Point(392, 8)
        Me.PicIndicadores.Name = "PicIndicadores"
        Me.PicIndicadores.Size = New System.Drawing.Size(48, 48)
        Me.PicIndicadores.TabIndex = 4
        Me.PicIndicadores.TabStop = False
        '
        'PBIndicadores
        '
        Me.PBIndicadores.Location = New System.Drawing.Point(16, 60)
        Me.PBIndicadores.Name = "PBIndicadores"
        Me.PBIndicadores.Size = New System.Drawing.Size(424, 23)
        Me.PBIndicadores.TabIndex = 2
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1.Location = New System.Drawing.Point(16, 22)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(259, 13)
        Me.LB1.TabIndex = 0
        Me.LB1.Text = "A finalizar o cálculo dos Parâmetros Automáticos."
        '
        'Ver
        '
        Me.Ver.Location = New System.Drawing.Point(16, 106)
        Me.Ver.Name = "Ver"
        Me.Ver.Size = New System.Drawing.Size(100, 23)
        Me.Ver.TabIndex = 1
        Me.Ver.Text = "Continuar"
        Me.Ver.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.Location = New System.Drawing.Point(365, 106)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 2
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'BWCalcTempos
        '
        Me.BWCalcTempos.WorkerReportsProgress = True
        Me.BWCalcTempos.WorkerSupportsCancellation = True
        '
        'BWIndCustos
        '
        Me.BWIndCustos.WorkerReportsProgress = True
        Me.BWIndCustos.WorkerSupportsCancellation = True
        '
        'BWIndOT
        '
        Me.BWIndOT.WorkerReportsProgress = True
        Me.BWIndOT.WorkerSupportsCancellation = True
        '
        'BWIndPT
        '
        Me.BWIndPT.WorkerReportsProgress = True
        Me.BWIndPT.WorkerSupportsCancellation = True
        '
        'BWIndIndisponibilidades
        '
        Me.BWIndIndisponibilidades.WorkerReportsProgress = True
        Me.BWIndIndisponibilidades.WorkerSupportsCancellation = True
        '
        'AguardarIndicadores
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(452, 136)
        Me.Controls.Add(Me.Ver)
        Me.Controls.Add(Me.PIndicadores)
        Me.Controls.Add(Me.Fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AguardarIndicadores"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizar Indicadores"
        Me.PIndicadores.ResumeLayout(False)
        Me.PIndicadores.PerformLayout()
        CType(Me.PicIndicadores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents PicIndicadores As System.Windows.Forms.PictureBox
    Friend WithEvents PBIndicadores As System.Windows.Forms.ProgressBar
    Friend WithEvents PIndicadores As System.Windows.Forms.Panel
    Friend WithEvents Ver As System.Windows.Forms.Button
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Public WithEvents BWCalcTempos As System.ComponentModel.BackgroundWorker
    Public WithEvents BWIndCustos As System.ComponentModel.BackgroundWorker
    Public WithEvents BWIndOT As System.ComponentModel.BackgroundWorker
    Public WithEvents BWIndPT As System.ComponentModel.BackgroundWorker
    Public WithEvents BWIndIndisponibilidades As System.ComponentModel.BackgroundWorker


    ''' <summary>
    ''' KeyPreview is True, so this runs even while a button has focus. Setting DialogResult closes
    ''' a form shown with ShowDialog.
    ''' </summary>
    Private Sub AguardarIndicadores_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub AguardarIndicadores_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each helper keeps its own reference to the string, so reassigning Me.Produto after load
        ' does not reach them.
        Funções.Produto = Me.Produto
        Indicadores.Produto = Me.Produto
        Propriedades.Produto = Me.Produto

        With Funções
            ' These lookups overwrite the captions set in the designer, so text changes belong in
            ' the string keys.
            Me.Text = .LoadString("F0020")
            LB1.Text = .LoadString("F1509")
            LB2.Text = .LoadString("F1508")
            Ver.Text = .LoadString("F2975")
            Fechar.Text = .LoadString("F0004")
        End With

        ' Initial focus goes to Fechar rather than Ver, so pressing Enter activates Fechar.
        Me.ActiveControl = Fechar
    End Sub


End Class
