<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AcessosTorneLinWeb
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AcessosTorneLinWeb))
        Me.LBTexto01 = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.PAcessosMwwWeb = New System.Windows.Forms.Panel()
        Me.LBTexto02 = New System.Windows.Forms.Label()
        Me.LVAcessos = New WindowsControl.ListViewMWW()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.CMAcessos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAcessosMwwWeb.SuspendLayout()
        Me.CMAcessos.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBTexto01
        '
        Me.LBTexto01.AutoSize = True
        Me.LBTexto01.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LBTexto01.Location = New System.Drawing.Point(16, 16)
        Me.LBTexto01.Name = "LBTexto01"
        Me.LBTexto01.Size = New System.Drawing.Size(57, 13)
        Me.LBTexto01.TabIndex = 0
        Me.LBTexto01.Text = "LBTexto01"
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(518, 508)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Location = New System.Drawing.Point(603, 508)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 4
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'PAcessosMwwWeb
        '
        Me.PAcessosMwwWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PAcessosMwwWeb.AutoSize = True
        Me.PAcessosMwwWeb.BackColor = System.Drawing.Color.White
        Me.PAcessosMwwWeb.Controls.Add(Me.LBTexto02)
        Me.PAcessosMwwWeb.Controls.Add(Me.LBTexto01)
        Me.PAcessosMwwWeb.Location = New System.Drawing.Point(0, 0)
        Me.PAcessosMwwWeb.Name = "PAcessosMwwWeb"
        Me.PAcessosMwwWeb.Size = New System.Drawing.Size(690, 82)
        Me.PAcessosMwwWeb.TabIndex = 0
        '
        'LBTexto02
        '
        Me.LBTexto02.AutoSize = True
        Me.LBTexto02.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LBTexto02.Location = New System.Drawing.Point(16, 46)
        Me.LBTexto02.Name = "LBTexto02"
        Me.LBTexto02.Size = New System.Drawing.Size(57, 13)
        Me.LBTexto02.TabIndex = 1
        Me.LBTexto02.Text = "LBTexto02"
        '
        'LVAcessos
        '
        Me.LVAcessos.ContextMenuStrip = Me.CMAcessos
        Me.LVAcessos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVAcessos.FullRowSelect = True
        Me.LVAcessos.HideSelection = False
        Me.LVAcessos.Location = New System.Drawing.Point(12, 102)
        Me.LVAcessos.MultiSelect = False
        Me.LVAcessos.Name = "LVAcessos"
        Me.LVAcessos.ShowItemToolTips = True
        Me.LVAcessos.Size = New System.Drawing.Size(667, 400)
        Me.LVAcessos.TabIndex = 1
        Me.LVAcessos.UseCompatibleStateImageBehavior = False
        Me.LVAcessos.View = System.Windows.Forms.View.Details
        '
        'Excluir
        '
        Me.Excluir.Location = New System.Drawing.Point(12, 508)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(75, 23)
        Me.Excluir.TabIndex = 2
        Me.Excluir.Text = "Excluir"
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'CMAcessos
        '
        Me.CMAcessos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcluirMenuItem})
        Me.CMAcessos.Name = "CMAcessos"
        Me.CMAcessos.Size = New System.Drawing.Size(133, 26)
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'AcessosTorneLinWeb
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(690, 538)
        Me.Controls.Add(Me.Excluir)
        Me.Controls.Add(Me.LVAcessos)
        Me.Controls.Add(Me.PAcessosMwwWeb)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AcessosTorneLinWeb"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acessos TorneLin Web"
        Me.PAcessosMwwWeb.ResumeLayout(False)
        Me.PAcessosMwwWeb.PerformLayout()
        Me.CMAcessos.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LBTexto01 As Label
    Friend WithEvents OK As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents PAcessosMwwWeb As Panel
    Public WithEvents LVAcessos As WindowsControl.ListViewMWW
    Friend WithEvents LBTexto02 As Label
    Friend WithEvents Excluir As Button
    Friend WithEvents CMAcessos As ContextMenuStrip
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
End Class
