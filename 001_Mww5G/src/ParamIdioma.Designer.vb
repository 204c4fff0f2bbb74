<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParamIdioma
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParamIdioma))
        Me.LVIdiomas = New WindowsControl.ListViewMWW()
        Me.CMIdiomas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMIdiomasAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMIdiomas.SuspendLayout()
        Me.SuspendLayout()
        '
        'LVIdiomas
        '
        Me.LVIdiomas.ContextMenuStrip = Me.CMIdiomas
        Me.LVIdiomas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVIdiomas.FullRowSelect = True
        Me.LVIdiomas.HideSelection = False
        Me.LVIdiomas.Location = New System.Drawing.Point(16, 32)
        Me.LVIdiomas.MultiSelect = False
        Me.LVIdiomas.Name = "LVIdiomas"
        Me.LVIdiomas.Size = New System.Drawing.Size(620, 480)
        Me.LVIdiomas.TabIndex = 0
        Me.LVIdiomas.UseCompatibleStateImageBehavior = False
        Me.LVIdiomas.View = System.Windows.Forms.View.Details
        '
        'CMIdiomas
        '
        Me.CMIdiomas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMIdiomasAbrir})
        Me.CMIdiomas.Name = "CMIdiomas"
        Me.CMIdiomas.Size = New System.Drawing.Size(101, 26)
        '
        'CMIdiomasAbrir
        '
        Me.CMIdiomasAbrir.Image = CType(resources.GetObject("CMIdiomasAbrir.Image"), System.Drawing.Image)
        Me.CMIdiomasAbrir.Name = "CMIdiomasAbrir"
        Me.CMIdiomasAbrir.Size = New System.Drawing.Size(100, 22)
        Me.CMIdiomasAbrir.Text = "Abrir"
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(480, 518)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 2
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(561, 518)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 3
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(16, 518)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 1
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'ParamIdioma
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(650, 551)
        Me.Controls.Add(Me.Abrir)
        Me.Controls.Add(Me.LVIdiomas)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ParamIdioma"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.CMIdiomas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LVIdiomas As WindowsControl.ListViewMWW
    Friend WithEvents CMIdiomas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMIdiomasAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
