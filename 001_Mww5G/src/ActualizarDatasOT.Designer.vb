<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActualizarDatasOT
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActualizarDatasOT))
        Me.PBDatasOT = New System.Windows.Forms.ProgressBar()
        Me.LBDatasOT = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.BWDatasOT = New System.ComponentModel.BackgroundWorker()
        Me.PDatasOT = New System.Windows.Forms.Panel()
        Me.PicDatasOT = New System.Windows.Forms.PictureBox()
        Me.PDatasOT.SuspendLayout()
        CType(Me.PicDatasOT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBDatasOT
        '
        Me.PBDatasOT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBDatasOT.Location = New System.Drawing.Point(16, 60)
        Me.PBDatasOT.Name = "PBDatasOT"
        Me.PBDatasOT.Size = New System.Drawing.Size(474, 23)
        Me.PBDatasOT.TabIndex = 1
        '
        'LBDatasOT
        '
        Me.LBDatasOT.AutoSize = True
        Me.LBDatasOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDatasOT.Location = New System.Drawing.Point(16, 42)
        Me.LBDatasOT.Name = "LBDatasOT"
        Me.LBDatasOT.Size = New System.Drawing.Size(299, 15)
        Me.LBDatasOT.TabIndex = 0
        Me.LBDatasOT.Text = "Actualizar Datas OT ... Aguarde um momento por favor."
        '
        'Cancelar
        '
        Me.Cancelar.Location = New System.Drawing.Point(415, 106)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 1
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'BWDatasOT
        '
        Me.BWDatasOT.WorkerReportsProgress = True
        Me.BWDatasOT.WorkerSupportsCancellation = True
        '
        'PDatasOT
        '
        Me.PDatasOT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PDatasOT.BackColor = System.Drawing.Color.White
        Me.PDatasOT.Controls.Add(Me.PicDatasOT)
        Me.PDatasOT.Controls.Add(Me.PBDatasOT)
        Me.PDatasOT.Controls.Add(Me.LBDatasOT)
        Me.PDatasOT.Location = New System.Drawing.Point(0, 0)
        Me.PDatasOT.Name = "PDatasOT"
        Me.PDatasOT.Size = New System.Drawing.Size(505, 100)
        Me.PDatasOT.TabIndex = 0
        '
        'PicDatasOT
        '
        Me.PicDatasOT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicDatasOT.Image = CType(resources.GetObject("PicDatasOT.Image"), System.Drawing.Image)
        Me.PicDatasOT.Location = New System.Drawing.Point(442, 8)
        Me.PicDatasOT.Name = "PicDatasOT"
        Me.PicDatasOT.Size = New System.Drawing.Size(48, 48)
        Me.PicDatasOT.TabIndex = 5
        Me.PicDatasOT.TabStop = False
        '
        'ActualizarDatasOT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(502, 136)
        Me.Controls.Add(Me.PDatasOT)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActualizarDatasOT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizar Datas OT"
        Me.PDatasOT.ResumeLayout(False)
        Me.PDatasOT.PerformLayout()
        CType(Me.PicDatasOT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PBDatasOT As ProgressBar
    Friend WithEvents LBDatasOT As Label
    Friend WithEvents Cancelar As Button
    Friend WithEvents PDatasOT As Panel
    Friend WithEvents PicDatasOT As PictureBox
    Public WithEvents BWDatasOT As System.ComponentModel.BackgroundWorker
End Class
