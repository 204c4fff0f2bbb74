<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepetirSistema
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RepetirSistema))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBTVSistema = New System.Windows.Forms.Label()
        Me.TVSistema = New WindowsControl.TreeViewMS()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SistemaOrigem = New System.Windows.Forms.Label()
        Me.LBSistemaOrigem = New System.Windows.Forms.Label()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.LBCodSistema = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBTVSistema)
        Me.GB1.Controls.Add(Me.TVSistema)
        Me.GB1.Controls.Add(Me.SistemaOrigem)
        Me.GB1.Controls.Add(Me.LBSistemaOrigem)
        Me.GB1.Controls.Add(Me.CodSistema)
        Me.GB1.Controls.Add(Me.LBCodSistema)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(454, 404)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBTVSistema
        '
        Me.LBTVSistema.AutoSize = True
        Me.LBTVSistema.Location = New System.Drawing.Point(15, 66)
        Me.LBTVSistema.Name = "LBTVSistema"
        Me.LBTVSistema.Size = New System.Drawing.Size(47, 13)
        Me.LBTVSistema.TabIndex = 2
        Me.LBTVSistema.Text = "Sistema:"
        '
        'TVSistema
        '
        Me.TVSistema.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVSistema.HideSelection = False
        Me.TVSistema.ImageIndex = 0
        Me.TVSistema.ImageList = Me.ImageList
        Me.TVSistema.Location = New System.Drawing.Point(18, 82)
        Me.TVSistema.Name = "TVSistema"
        Me.TVSistema.SelectedImageIndex = 0
        Me.TVSistema.SelectedNodes = CType(resources.GetObject("TVSistema.SelectedNodes"), System.Collections.ArrayList)
        Me.TVSistema.ShowLines = False
        Me.TVSistema.Size = New System.Drawing.Size(420, 266)
        Me.TVSistema.TabIndex = 3
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'SistemaOrigem
        '
        Me.SistemaOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SistemaOrigem.ForeColor = System.Drawing.Color.Blue
        Me.SistemaOrigem.Location = New System.Drawing.Point(18, 32)
        Me.SistemaOrigem.Name = "SistemaOrigem"
        Me.SistemaOrigem.Size = New System.Drawing.Size(420, 20)
        Me.SistemaOrigem.TabIndex = 1
        Me.SistemaOrigem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBSistemaOrigem
        '
        Me.LBSistemaOrigem.AutoSize = True
        Me.LBSistemaOrigem.Location = New System.Drawing.Point(15, 16)
        Me.LBSistemaOrigem.Name = "LBSistemaOrigem"
        Me.LBSistemaOrigem.Size = New System.Drawing.Size(47, 13)
        Me.LBSistemaOrigem.TabIndex = 0
        Me.LBSistemaOrigem.Text = "Sistema:"
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(18, 370)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(200, 20)
        Me.CodSistema.TabIndex = 5
        '
        'LBCodSistema
        '
        Me.LBCodSistema.AutoSize = True
        Me.LBCodSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodSistema.ForeColor = System.Drawing.Color.Brown
        Me.LBCodSistema.Location = New System.Drawing.Point(15, 356)
        Me.LBCodSistema.Name = "LBCodSistema"
        Me.LBCodSistema.Size = New System.Drawing.Size(50, 13)
        Me.LBCodSistema.TabIndex = 4
        Me.LBCodSistema.Text = "Código:"
        Me.LBCodSistema.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(308, 422)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(389, 422)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RepetirSistema
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(476, 454)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RepetirSistema"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Repetir Sistema"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents LBCodSistema As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents SistemaOrigem As System.Windows.Forms.Label
    Friend WithEvents LBSistemaOrigem As System.Windows.Forms.Label
    Friend WithEvents LBTVSistema As System.Windows.Forms.Label
    Friend WithEvents TVSistema As WindowsControl.TreeViewMS
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
End Class
