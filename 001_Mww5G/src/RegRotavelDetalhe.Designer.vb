<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegRotavelDetalhe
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
        Me.Fechar = New System.Windows.Forms.Button()
        Me.TBObjectos = New System.Windows.Forms.TabControl()
        Me.TBAdicionados = New System.Windows.Forms.TabPage()
        Me.LVAdicionados = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TBRemovidos = New System.Windows.Forms.TabPage()
        Me.LVRemovidos = New WindowsControl.ListViewMWW()
        Me.TBObjectos.SuspendLayout()
        Me.TBAdicionados.SuspendLayout()
        Me.TBRemovidos.SuspendLayout()
        Me.SuspendLayout()
        '
        'Fechar
        '
        Me.Fechar.Location = New System.Drawing.Point(557, 436)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'TBObjectos
        '
        Me.TBObjectos.Controls.Add(Me.TBAdicionados)
        Me.TBObjectos.Controls.Add(Me.TBRemovidos)
        Me.TBObjectos.Location = New System.Drawing.Point(12, 20)
        Me.TBObjectos.Name = "TBObjectos"
        Me.TBObjectos.SelectedIndex = 0
        Me.TBObjectos.Size = New System.Drawing.Size(620, 410)
        Me.TBObjectos.TabIndex = 0
        '
        'TBAdicionados
        '
        Me.TBAdicionados.Controls.Add(Me.LVAdicionados)
        Me.TBAdicionados.Location = New System.Drawing.Point(4, 22)
        Me.TBAdicionados.Name = "TBAdicionados"
        Me.TBAdicionados.Padding = New System.Windows.Forms.Padding(3)
        Me.TBAdicionados.Size = New System.Drawing.Size(612, 384)
        Me.TBAdicionados.TabIndex = 0
        Me.TBAdicionados.Text = "Adicionados"
        Me.TBAdicionados.UseVisualStyleBackColor = True
        '
        'LVAdicionados
        '
        Me.LVAdicionados.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVAdicionados.FullRowSelect = True
        Me.LVAdicionados.HideSelection = False
        Me.LVAdicionados.Location = New System.Drawing.Point(16, 16)
        Me.LVAdicionados.MultiSelect = False
        Me.LVAdicionados.Name = "LVAdicionados"
        Me.LVAdicionados.ShowItemToolTips = True
        Me.LVAdicionados.Size = New System.Drawing.Size(580, 350)
        Me.LVAdicionados.SmallImageList = Me.ImageList
        Me.LVAdicionados.TabIndex = 0
        Me.LVAdicionados.UseCompatibleStateImageBehavior = False
        Me.LVAdicionados.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'TBRemovidos
        '
        Me.TBRemovidos.Controls.Add(Me.LVRemovidos)
        Me.TBRemovidos.Location = New System.Drawing.Point(4, 22)
        Me.TBRemovidos.Name = "TBRemovidos"
        Me.TBRemovidos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBRemovidos.Size = New System.Drawing.Size(612, 384)
        Me.TBRemovidos.TabIndex = 1
        Me.TBRemovidos.Text = "Removidos"
        Me.TBRemovidos.UseVisualStyleBackColor = True
        '
        'LVRemovidos
        '
        Me.LVRemovidos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVRemovidos.FullRowSelect = True
        Me.LVRemovidos.HideSelection = False
        Me.LVRemovidos.Location = New System.Drawing.Point(16, 16)
        Me.LVRemovidos.MultiSelect = False
        Me.LVRemovidos.Name = "LVRemovidos"
        Me.LVRemovidos.ShowItemToolTips = True
        Me.LVRemovidos.Size = New System.Drawing.Size(580, 350)
        Me.LVRemovidos.SmallImageList = Me.ImageList
        Me.LVRemovidos.TabIndex = 0
        Me.LVRemovidos.UseCompatibleStateImageBehavior = False
        Me.LVRemovidos.View = System.Windows.Forms.View.Details
        '
        'RegRotavelDetalhe
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(644, 467)
        Me.Controls.Add(Me.TBObjectos)
        Me.Controls.Add(Me.Fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegRotavelDetalhe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Detalhes"
        Me.TBObjectos.ResumeLayout(False)
        Me.TBAdicionados.ResumeLayout(False)
        Me.TBRemovidos.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents TBObjectos As System.Windows.Forms.TabControl
    Friend WithEvents TBAdicionados As System.Windows.Forms.TabPage
    Friend WithEvents TBRemovidos As System.Windows.Forms.TabPage
    Friend WithEvents LVAdicionados As WindowsControl.ListViewMWW
    Friend WithEvents LVRemovidos As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
End Class
