<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArvoreObj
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArvoreObj))
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TVObjectos = New WindowsControl.TreeViewMS()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 560)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusBar.Size = New System.Drawing.Size(934, 22)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 2
        Me.StatusBar.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TVObjectos
        '
        Me.TVObjectos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TVObjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVObjectos.HideSelection = False
        Me.TVObjectos.ImageIndex = 0
        Me.TVObjectos.ImageList = Me.ImageList
        Me.TVObjectos.Location = New System.Drawing.Point(12, 20)
        Me.TVObjectos.Name = "TVObjectos"
        Me.TVObjectos.SelectedImageIndex = 0
        Me.TVObjectos.SelectedNodes = CType(resources.GetObject("TVObjectos.SelectedNodes"), System.Collections.ArrayList)
        Me.TVObjectos.ShowLines = False
        Me.TVObjectos.Size = New System.Drawing.Size(910, 520)
        Me.TVObjectos.TabIndex = 1
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ArvoreObj
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(934, 582)
        Me.Controls.Add(Me.TVObjectos)
        Me.Controls.Add(Me.StatusBar)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(680, 400)
        Me.Name = "ArvoreObj"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Árvore Objectos"
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents TVObjectos As WindowsControl.TreeViewMS
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel

End Class
